' Resolves codes entered by the user for warehouses, cost centres, contracts, orders, tools and
' other lookups into display records, by querying through Functions.BDSelect and copying the first
' matching row into the caller's record. Each loader follows one pattern. An empty code yields a
' blank record with empty Texto. A found row fills the record and sets Texto to "code -
' description". A missing, filtered-out or unreadable row blanks the record and sets Texto to
' "<-->". Several loaders add WHERE fragments built from the Funcionario's entity type and counts,
' so results are limited to that user. Produto must be set before calling, since each loader
' passes it on.
Partial Public Class Parametros
    ''' <summary>
    ''' Supplies the language-dependent description column for SELECT lists and reads that
    ''' description back from a returned row; it is shared by every loader that takes Idioma.
    ''' </summary>
    Private ReadOnly DscParam As DscParametros
    ''' <summary>
    ''' Copied into every Functions, Properties and Erro object the loaders create, so it should be
    ''' assigned before the first call.
    ''' </summary>
    Public Produto As String

    Public Sub New()
        DscParam = New DscParametros
    End Sub

    ''' <summary>
    ''' Fills a warehouse record from its code. When ValidarArmazem is True, the user must have a
    ''' row in AcessosArz for the encrypted warehouse code, except for one fixed user code that
    ''' always passes. Without access, the record ends blank with Texto "&lt;--&gt;". Only
    ''' warehouses whose FlgActivo is set are loaded.
    ''' </summary>
    Public Sub CarregarArmazem(ByRef Reg As Armazem, Utilizador As Funcionario, ValidarArmazem As Boolean)

        Dim StrSql As String = String.Empty
        Dim BD As New Functions With {.Produto = Produto}
        Dim Prp As New Properties With {.Produto = Produto}
        Dim Carregado As Boolean = False
        Dim Acessos As Boolean = False

        ' An empty or Nothing code counts as a successful load of a blank record, so the "<-->"
        ' reset at the end is skipped and Texto stays "".
        If String.IsNullOrEmpty(Reg.CodArmazem) Then
            Reg.CodArmazem = ""
            Reg.CodMoeda = ""
            Reg.DscArmazem = ""
            Reg.Texto = ""
            Reg.VlrMoeda = 0
            Carregado = True
        End If

        If Not Carregado Then

            If ValidarArmazem Then
                If Utilizador.CodFuncionario <> "CYBEREN" Then
                    'validar acessos do utilizador ao armazém
                    StrSql = "SELECT CodRotAcs FROM AcessosArz " &
                             "WHERE CodUser__ = '" & BD.FixString(Utilizador.CodFuncionario) & "' " &
                             "AND CodRotAcs = '" & BD.FixString(BD.Encriptar(Reg.CodArmazem)) & "'"
                    ' The access table stores the warehouse code encrypted, so Encriptar is
                    ' applied before FixString; any returned row grants access.
                    Using Ds_Acessos As DataSet = BD.BDSelect(StrSql)
                        If Ds_Acessos.Tables.Count <> 0 Then
                            If Ds_Acessos.Tables(0).Rows.Count <> 0 Then
                                Acessos = True
                            End If
                        End If
                        ' Clear empties the DataSet before Using disposes it; the same step ends
                        ' every lookup in this class.
                        Ds_Acessos.Clear()
                    End Using
                Else
                    Acessos = True 'CYBEREN - acesso total a todos os armazéns (válido para todos os utilizadores)
                End If
            Else
                Acessos = True
            End If

            If Acessos Then

                ' StrSql is reused here to hold the active-flag filter. It is written as a Boolean
                ' literal for JET and as 1 for SQL, and it is appended to the end of the SELECT
                ' built next.
                If Prp.MotorBD = "JET" Then
                    StrSql = "AND Armazem.FlgActivo = True"
                ElseIf Prp.MotorBD = "SQL" Then
                    StrSql = "AND Armazem.FlgActivo = 1"
                End If
                ' The LEFT JOIN keeps a warehouse that has no currency or an unknown currency; the
                ' Moedas columns then come back null and fall to the defaults below.
                StrSql = "SELECT Armazem.DscArmaze, Armazem.CodMoeda_, Moedas.VlrMoeda_ " &
                         "FROM (Armazem LEFT JOIN Moedas ON Armazem.CodMoeda_ = Moedas.CodMoeda_) " &
                         "WHERE Armazem.CodArmaze = '" & BD.FixString(Reg.CodArmazem) & "' " & StrSql
                Using Ds_Arz As DataSet = BD.BDSelect(StrSql)
                    If Ds_Arz.Tables.Count <> 0 Then
                        If Ds_Arz.Tables(0).Rows.Count <> 0 Then
                            Try
                                With Ds_Arz.Tables(0).Rows(0)
                                    ' Null columns become "" or 0. For example, code "A1" with
                                    ' description "Central" gives Texto "A1 - Central".
                                    Reg.DscArmazem = If(Not .IsNull("DscArmaze"), .Item("DscArmaze"), "")
                                    Reg.Texto = Reg.CodArmazem & " - " & Reg.DscArmazem
                                    Reg.CodMoeda = If(Not .IsNull("CodMoeda_"), .Item("CodMoeda_"), "")
                                    Reg.VlrMoeda = If(Not .IsNull("VlrMoeda_"), .Item("VlrMoeda_"), 0)
                                End With
                                Carregado = True
                            Catch ex As Exception
                                Dim cmdErro As New Erro With {.Produto = Produto}
                                cmdErro.CodErro.Text = ex.Message
                                cmdErro.ShowDialog()
                            End Try
                        End If
                    End If
                    Ds_Arz.Clear()
                End Using

            End If
        End If

        ' Reached when access was refused, when no active row matched, or when the copy failed;
        ' "<-->" marks a code that could not be resolved.
        If Not Carregado Then
            Reg.CodArmazem = ""
            Reg.CodMoeda = ""
            Reg.DscArmazem = ""
            Reg.Texto = "<-->"
            Reg.VlrMoeda = 0
        End If

    End Sub

    ''' <summary>
    ''' Resolves a cause code into its description in the user's language; no entity filtering
    ''' applies.
    ''' </summary>
    Public Sub CarregarCausa(ByRef Reg As Causa)

        Dim StrSql As String
        Dim BD As New Functions With {.Produto = Produto}
        Dim Idioma As Integer = (New Properties With {.Produto = Produto}).Idioma
        Dim Carregado As Boolean = False

        If String.IsNullOrEmpty(Reg.CodCausa) Then
            Reg.CodCausa = ""
            Reg.DscCausa = ""
            Reg.Texto = ""
            Carregado = True
        End If

        If Not Carregado Then
            ' The column list comes from DscParam for the current Idioma, and the same DscParam
            ' method reads the value back from the row, so both calls must use the same Idioma.
            StrSql = "SELECT " & DscParam.DscCausa(Idioma) & " FROM Causas WHERE CodCausa_ = '" & BD.FixString(Reg.CodCausa) & "'"
            Using Ds_Causa As DataSet = BD.BDSelect(StrSql)
                If Ds_Causa.Tables.Count <> 0 Then
                    If Ds_Causa.Tables(0).Rows.Count <> 0 Then
                        Try
                            Reg.DscCausa = DscParam.DscCausa(Ds_Causa.Tables(0).Rows(0), Idioma, False)
                            Reg.Texto = Reg.CodCausa & " - " & Reg.DscCausa
                            Carregado = True
                        Catch ex As Exception
                            Dim cmdErro As New Erro With {.Produto = Produto}
                            cmdErro.CodErro.Text = ex.Message
                            cmdErro.ShowDialog()
                        End Try
                    End If
                End If
                Ds_Causa.Clear()
            End Using
        End If

        If Not Carregado Then
            Reg.CodCausa = ""
            Reg.DscCausa = ""
            Reg.Texto = "<-->"
        End If

    End Sub

    ''' <summary>
    ''' Resolves a cost centre while honouring the user's entity scope. A user with no entities can
    ''' reach any cost centre. Internal ('I') or both ('A') users are limited to cost centres linked
    ''' to them in CencustoFunc, when they have any. Every other entity type gets the "&lt;--&gt;"
    ''' not-found record without a query.
    ''' </summary>
    Public Sub CarregarCentroCusto(ByRef Reg As CentroCusto, Utilizador As Funcionario)

        Dim Condicao As String = String.Empty
        Dim BD As New Functions With {.Produto = Produto}

        If String.IsNullOrEmpty(Reg.CodCenCusto) Then
            Reg.CodCenCusto = ""
            Reg.CodCenCustoPai = ""
            Reg.DscCenCusto = ""
            Reg.CodMoeda = ""
            Reg.Inactivo = False
            Reg.Texto = ""
            Reg.VlrMoeda = 0

        ElseIf Utilizador.NroEntidades = 0 Then
            ' The empty string as second argument selects the overload that filters by code only,
            ' with no parent restriction.
            CarregarCentroCusto(Reg, "")

        Else
            If Utilizador.TipoEntidade = "I" Or Utilizador.TipoEntidade = "A" Then
                ' A NroCentrosCusto of zero means the user has no cost-centre links, so any cost
                ' centre is then allowed by code.
                If Utilizador.NroCentrosCusto <> 0 Then
                    Condicao = "WHERE Cencusto.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & BD.FixString(Utilizador.CodFuncionario) & "' AND CodCenCst = '" & BD.FixString(Reg.CodCenCusto) & "')"
                Else
                    Condicao = "WHERE Cencusto.CodCenCst = '" & BD.FixString(Reg.CodCenCusto) & "'"
                End If
                ' The argument order (String, CentroCusto) picks the private overload that runs
                ' the query.
                CarregarCentroCusto(Condicao, Reg)

            Else
                Reg.CodCenCusto = ""
                Reg.CodCenCustoPai = ""
                Reg.DscCenCusto = ""
                Reg.CodMoeda = ""
                Reg.Inactivo = False
                Reg.Texto = "<-->"
                Reg.VlrMoeda = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resolves a cost centre that must lie inside the subtree of CodCenCusto; an empty CodCenCusto
    ''' removes that restriction.
    ''' </summary>
    Public Sub CarregarCentroCusto(ByRef Reg As CentroCusto, CodCenCusto As String)

        Dim Condicao As String
        Dim BD As New Functions With {.Produto = Produto}

        If String.IsNullOrEmpty(Reg.CodCenCusto) Then
            Reg.CodCenCusto = ""
            Reg.CodCenCustoPai = ""
            Reg.DscCenCusto = ""
            Reg.CodMoeda = ""
            Reg.Inactivo = False
            Reg.Texto = ""
            Reg.VlrMoeda = 0

        Else
            If String.IsNullOrEmpty(CodCenCusto) Then
                Condicao = "WHERE Cencusto.CodCenCst = '" & BD.FixString(Reg.CodCenCusto) & "'"
            Else
                ' The subtree test accepts the parent itself or any code starting with the parent
                ' and a dot. With parent "10", codes "10" and "10.2.1" match but "100" does not,
                ' because the LIKE pattern is "10.%".
                Condicao = "WHERE Cencusto.CodCenCst = '" & BD.FixString(Reg.CodCenCusto) & "' AND (Cencusto.CodCenCst = '" & BD.FixString(CodCenCusto) & "' OR Cencusto.CodCenCst LIKE '" & BD.FixString(CodCenCusto & ".%") & "')"
            End If
            CarregarCentroCusto(Condicao, Reg)

        End If

    End Sub

    ''' <summary>
    ''' Runs the cost-centre query for a prebuilt WHERE clause and copies the first row. Both public
    ''' overloads share it, and both make sure Reg.CodCenCusto is not empty before calling.
    ''' </summary>
    Private Sub CarregarCentroCusto(Condicao As String, ByRef Reg As CentroCusto)

        Dim StrSql As String = String.Empty
        Dim BD As New Functions With {.Produto = Produto}
        Dim Idioma As Integer = (New Properties With {.Produto = Produto}).Idioma
        Dim Carregado As Boolean = False

        StrSql = "SELECT Cencusto.CodCenPai, " & DscParam.DscCentroCusto(Idioma) & ", Cencusto.CodMoeda_, Moedas.VlrMoeda_, Cencusto.FlgActivo " &
                 "FROM (Cencusto LEFT JOIN Moedas ON Cencusto.CodMoeda_ = Moedas.CodMoeda_) " & Condicao
        Using Ds_CenCusto As DataSet = BD.BDSelect(StrSql)
            If Ds_CenCusto.Tables.Count <> 0 Then
                If Ds_CenCusto.Tables(0).Rows.Count <> 0 Then
                    Try
                        With Ds_CenCusto.Tables(0).Rows(0)
                            Reg.CodCenCustoPai = If(Not .IsNull("CodCenPai"), .Item("CodCenPai"), "")
                            Reg.DscCenCusto = DscParam.DscCentroCusto(Ds_CenCusto.Tables(0).Rows(0), Idioma, False)
                            Reg.Texto = Reg.CodCenCusto & " - " & Reg.DscCenCusto
                            Reg.CodMoeda = If(Not .IsNull("CodMoeda_"), .Item("CodMoeda_"), "")
                            Reg.VlrMoeda = If(Not .IsNull("VlrMoeda_"), .Item("VlrMoeda_"), 0)
                            ' The database stores an active flag while the record keeps the
                            ' opposite; a null flag is treated as not inactive.
                            Reg.Inactivo = If(.IsNull("FlgActivo"), False, Not CBool(.Item("FlgActivo")))
                        End With
                        Carregado = True
                    Catch ex As Exception
                        Dim cmdErro As New Erro With {.Produto = Produto}
                        cmdErro.CodErro.Text = ex.Message
                        cmdErro.ShowDialog()
                    End Try
                End If
            End If
            Ds_CenCusto.Clear()
        End Using

        ' On failure the parent, currency and rate are cleared too, so no value from an earlier
        ' load survives.
        If Not Carregado Then
            Reg.CodCenCusto = ""
            Reg.DscCenCusto = ""
            Reg.CodCenCustoPai = ""
            Reg.CodMoeda = ""
            Reg.Inactivo = False
            Reg.Texto = "<-->"
            Reg.VlrMoeda = 0
        End If

    End Sub

    ''' <summary>
    ''' Resolves a cost-centre characteristic by its number, which keys FTCencusto.UltCarCen as an
    ''' integer.
    ''' </summary>
    Public Sub CarregarCentroCustoCaract(ByRef Reg As CentroCustoCaract)

        Dim StrSql As String = String.Empty
        Dim BD As New Functions With {.Produto = Produto}
        Dim Idioma As Integer = (New Properties With {.Produto = Produto}).Idioma
        Dim Carregado As Boolean = False

        If String.IsNullOrEmpty(Reg.NumCaract) Then
            Reg.CodCaract = ""
            Reg.NumCaract = ""
            Reg.Texto = ""
            Carregado = True
        End If

        ' A non-empty value that is not numeric skips the query and ends in the "<-->" reset, so
        ' CInt is never reached with text.
        If Not Carregado And IsNumeric(Reg.NumCaract) Then
            StrSql = "SELECT " & DscParam.DscCentroCustoCaract(Idioma) & " FROM FTCencusto WHERE UltCarCen = " & CInt(Reg.NumCaract)
            Using Ds_Caract As DataSet = BD.BDSelect(StrSql)
                If Ds_Caract.Tables.Count <> 0 Then
                    If Ds_Caract.Tables(0).Rows.Count <> 0 Then
                        Try
                            With Ds_Caract.Tables(0).Rows(0)
                                ' The number is padded to three digits, so "7" becomes "007" and
                                ' Texto reads "007 - " followed by the description.
                                Reg.NumCaract = CInt(Reg.NumCaract).ToString("000")
                                Reg.CodCaract = DscParam.DscCentroCustoCaract(Ds_Caract.Tables(0).Rows(0), Idioma, False)
                                Reg.Texto = Reg.NumCaract & " - " & Reg.CodCaract
                            End With
                            Carregado = True
                        Catch ex As Exception
                            Dim cmdErro As New Erro With {.Produto = Produto}
                            cmdErro.CodErro.Text = ex.Message
                            cmdErro.ShowDialog()
                        End Try
                    End If
                End If
                Ds_Caract.Clear()
            End Using
        End If

        If Not Carregado Then
            Reg.CodCaract = ""
            Reg.NumCaract = ""
            Reg.Texto = "<-->"
        End If

    End Sub

    ''' <summary>
    ''' Resolves a payment-condition code into its description; the query has no language or user
    ''' filter.
    ''' </summary>
    Public Sub CarregarCondPagamento(ByRef Reg As CondPagamento)

        Dim StrSql As String = String.Empty
        Dim BD As New Functions With {.Produto = Produto}
        Dim Carregado As Boolean = False

        If String.IsNullOrEmpty(Reg.CodCondPagamento) Then
            Reg.CodCondPagamento = ""
            Reg.DscCondPagamento = ""
            Reg.Texto = ""
            Carregado = True
        End If

        If Not Carregado Then
            StrSql = "SELECT DscCndPag FROM CondPag WHERE CodCndPag = '" & BD.FixString(Reg.CodCondPagamento) & "'"
            Using Ds_CndPag As DataSet = BD.BDSelect(StrSql)
                If Ds_CndPag.Tables.Count <> 0 Then
                    If Ds_CndPag.Tables(0).Rows.Count <> 0 Then
                        Try
                            With Ds_CndPag.Tables(0).Rows(0)
                                Reg.DscCondPagamento = If(Not .IsNull("DscCndPag"), .Item("DscCndPag"), "")
                                Reg.Texto = Reg.CodCondPagamento & " - " & Reg.DscCondPagamento
                            End With
                            Carregado = True
                        Catch ex As Exception
                            Dim cmdErro As New Erro With {.Produto = Produto}
                            cmdErro.CodErro.Text = ex.Message
                            cmdErro.ShowDialog()
                        End Try
                    End If
                End If
                Ds_CndPag.Clear()
            End Using

            ' The reset sits inside the lookup branch. This gives the same result as the other
            ' loaders, because an empty code has already set Carregado.
            If Not Carregado Then
                Reg.CodCondPagamento = ""
                Reg.DscCondPagamento = ""
                Reg.Texto = "<-->"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resolves a contract code, limited by the user's entity scope. With no entities, any contract
    ''' matches. Internal users see internal contracts of their cost centres, and external users see
    ''' external contracts of their clients; both also see contracts of type 'F'. Users of type 'A'
    ''' see contracts linked to either their cost centres or their clients, without the 'F' clause.
    ''' Other entity types add no filter.
    ''' </summary>
    Public Sub CarregarContrato(ByRef Reg As Contrato, Utilizador As Funcionario)

        Dim StrSql As String = String.Empty
        Dim BD As New Functions With {.Produto = Produto}
        Dim Carregado As Boolean = False

        If String.IsNullOrEmpty(Reg.CodContrato) Then
            ' CodIntContrato uses -1 as its "no contract" value, both here and when the lookup
            ' fails.
            Reg.CodIntContrato = -1
            Reg.CodContrato = ""
            Reg.NomContrato = ""
            Reg.Estado = False
            Reg.Texto = ""
            Carregado = True
        End If

        If Not Carregado Then

            If Utilizador.NroEntidades <> 0 Then
                If Utilizador.TipoEntidade = "I" Then 'entidades internas
                    StrSql = "AND ((Contratos.CodTipEnt = 'I' AND Contratos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & BD.FixString(Utilizador.CodFuncionario) & "')) OR Contratos.CodTipEnt = 'F') "
                ElseIf Utilizador.TipoEntidade = "E" Then 'entidades externas
                    StrSql = "AND ((Contratos.CodTipEnt = 'E' AND Contratos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & BD.FixString(Utilizador.CodFuncionario) & "')) OR Contratos.CodTipEnt = 'F') "
                ElseIf Utilizador.TipoEntidade = "A" Then 'ambas
                    StrSql = "AND (Contratos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & BD.FixString(Utilizador.CodFuncionario) & "') " &
                             "OR Contratos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & BD.FixString(Utilizador.CodFuncionario) & "')) "
                End If
            End If

            ' StrSql holds the optional scope fragment. It starts with AND and ends in a space, so
            ' it can be appended straight after the code condition.
            StrSql = "SELECT UltCodCon, NomContra, FlgContra " &
                     "FROM Contratos " &
                     "WHERE CodContra = '" & BD.FixString(Reg.CodContrato) & "' " & StrSql
            Using Ds_Contrato As DataSet = BD.BDSelect(StrSql)
                If Ds_Contrato.Tables.Count <> 0 Then
                    If Ds_Contrato.Tables(0).Rows.Count <> 0 Then
                        Try
                            With Ds_Contrato.Tables(0).Rows(0)
                                ' UltCodCon is the internal key kept in CodIntContrato; a null
                                ' value falls back to the same -1 used for "no contract".
                                Reg.CodIntContrato = If(Not .IsNull("UltCodCon"), .Item("UltCodCon"), -1)
                                Reg.NomContrato = If(Not .IsNull("NomContra"), .Item("NomContra"), "")
                                Reg.Texto = Reg.CodContrato & " - " & Reg.NomContrato
                                Reg.Estado = If(Not .IsNull("FlgContra"), .Item("FlgContra"), False)
                            End With
                            Carregado = True
                        Catch ex As Exception
                            Dim cmdErro As New Erro With {.Produto = Produto}
                            cmdErro.CodErro.Text = ex.Message
                            cmdErro.ShowDialog()
                        End Try
                    End If
                End If
                Ds_Contrato.Clear()
            End Using

        End If

        If Not Carregado Then
            Reg.CodIntContrato = -1
            Reg.CodContrato = ""
            Reg.NomContrato = ""
            Reg.Estado = False
            Reg.Texto = "<-->"
        End If

    End Sub

    ''' <summary>
    ''' Scopes the contract to one given entity instead of a user. "CenCusto" accepts internal
    ''' contracts of that cost centre or any cost centre below it, and "Cliente" accepts external
    ''' contracts of that client; both also accept type 'F' contracts. Any other CodTipEntidade adds
    ''' no restriction.
    ''' </summary>
    Public Sub CarregarContrato(ByRef Reg As Contrato, CodTipEntidade As String, CodEntidade As String)

        Dim StrSql As String = String.Empty
        Dim BD As New Functions With {.Produto = Produto}
        Dim Carregado As Boolean = False

        If String.IsNullOrEmpty(Reg.CodContrato) Then
            Reg.CodIntContrato = -1
            Reg.CodContrato = ""
            Reg.NomContrato = ""
            Reg.Estado = False
            Reg.Texto = ""
            Carregado = True
        End If

        If Not Carregado Then

            If CodTipEntidade = "CenCusto" Then
                ' Same subtree rule as the cost-centre loader: entity "10" matches "10" and "10.x"
                ' codes but not "100".
                StrSql = "AND ((Contratos.CodTipEnt = 'I' AND (Contratos.CodCenCst = '" & BD.FixString(CodEntidade) & "' OR Contratos.CodCenCst LIKE '" & BD.FixString(CodEntidade & ".%") & "')) OR Contratos.CodTipEnt = 'F') "
            ElseIf CodTipEntidade = "Cliente" Then
                StrSql = "AND ((Contratos.CodTipEnt = 'E' AND Contratos.CodCliNte = '" & BD.FixString(CodEntidade) & "') OR Contratos.CodTipEnt = 'F') "
            End If

            StrSql = "SELECT UltCodCon, NomContra, FlgContra " &
                     "FROM Contratos " &
                     "WHERE CodContra = '" & BD.FixString(Reg.CodContrato) & "' " & StrSql
            Using Ds_Contrato As DataSet = BD.BDSelect(StrSql)
                If Ds_Contrato.Tables.Count <> 0 Then
                    If Ds_Contrato.Tables(0).Rows.Count <> 0 Then
                        Try
                            With Ds_Contrato.Tables(0).Rows(0)
                                Reg.CodIntContrato = If(Not .IsNull("UltCodCon"), .Item("UltCodCon"), -1)
                                Reg.NomContrato = If(Not .IsNull("NomContra"), .Item("NomContra"), "")
                                Reg.Texto = Reg.CodContrato & " - " & Reg.NomContrato
                                Reg.Estado = If(Not .IsNull("FlgContra"), .Item("FlgContra"), False)
                            End With
                            Carregado = True
                        Catch ex As Exception
                            Dim cmdErro As New Erro With {.Produto = Produto}
                            cmdErro.CodErro.Text = ex.Message
                            cmdErro.ShowDialog()
                        End Try
                    End If
                End If
                Ds_Contrato.Clear()
            End Using

        End If

        If Not Carregado Then
            Reg.CodIntContrato = -1
            Reg.CodContrato = ""
            Reg.NomContrato = ""
            Reg.Estado = False
            Reg.Texto = "<-->"
        End If

    End Sub

    ''' <summary>
    ''' Resolves an order code from ReqEnc, together with its supplier name, currency and rate,
    ''' state and cancelled flag.
    ''' </summary>
    Public Sub CarregarEncomenda(ByRef Reg As Encomenda)

        Dim StrSql As String = String.Empty
        Dim BD As New Functions With {.Produto = Produto}
        Dim Carregado As Boolean = False

        If String.IsNullOrEmpty(Reg.CodEncomenda) Then
            Reg.CodIntEncomenda = -1
            Reg.CodEncomenda = ""
            Reg.CodFornecedor = ""
            Reg.CodMoeda = ""
            Reg.DscEncomenda = ""
            Reg.EncAnulada = False
            Reg.EstEncomenda = ""
            Reg.NomeFornecedor = ""
            Reg.Texto = ""
            ' The rate defaults to 1 here, both for an empty code and for a failed lookup, unlike
            ' the warehouse and cost-centre loaders, which default to 0.
            Reg.VlrMoeda = 1
            Carregado = True
        End If

        If Not Carregado Then
            ' The WHERE clause accepts orders with no supplier or an empty supplier code, and
            ' orders whose supplier row has CodTipEnt 'F'. An order whose supplier is of another
            ' type is treated as not found.
            StrSql = "SELECT ReqEnc.UltRqcEnc, ReqEnc.DscRqcEnc, ReqEnc.StaRqcEnc, ReqEnc.CodForNcd, Forneced.NomFtsFcd, ReqEnc.CodMoeda_, Moedas.VlrMoeda_, ReqEnc.FlgAnulda " &
                     "FROM ((ReqEnc LEFT JOIN Forneced ON ReqEnc.CodForNcd = Forneced.CodForncd) LEFT JOIN Moedas ON ReqEnc.CodMoeda_ = Moedas.CodMoeda_) " &
                     "WHERE ReqEnc.CodRqcEnc = '" & BD.FixString(Reg.CodEncomenda) & "' AND (ReqEnc.CodForNcd IS NULL OR ReqEnc.CodForNcd = '' OR (ReqEnc.CodForNcd IS NOT NULL AND ReqEnc.CodForNcd <>'' AND Forneced.CodTipEnt = 'F'))"
            Using Ds_Enc As DataSet = BD.BDSelect(StrSql)
                If Ds_Enc.Tables.Count <> 0 Then
                    If Ds_Enc.Tables(0).Rows.Count <> 0 Then
                        Try
                            With Ds_Enc.Tables(0).Rows(0)
                                Reg.CodIntEncomenda = If(Not .IsNull("UltRqcEnc"), .Item("UltRqcEnc"), -1)
                                Reg.DscEncomenda = If(Not .IsNull("DscRqcEnc"), .Item("DscRqcEnc"), "")
                                Reg.Texto = Reg.CodEncomenda & " - " & Reg.DscEncomenda
                                Reg.EstEncomenda = If(Not .IsNull("StaRqcEnc"), .Item("StaRqcEnc"), "")
                                Reg.CodFornecedor = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                                Reg.NomeFornecedor = If(Not .IsNull("NomFtsFcd"), .Item("NomFtsFcd"), "")
                                Reg.CodMoeda = If(Not .IsNull("CodMoeda_"), .Item("CodMoeda_"), "")
                                Reg.VlrMoeda = If(Not .IsNull("VlrMoeda_"), .Item("VlrMoeda_"), 1)
                                ' CBool converts the stored flag to Boolean; a null flag means not
                                ' cancelled.
                                Reg.EncAnulada = If(Not .IsNull("FlgAnulda"), CBool(.Item("FlgAnulda")), False)
                            End With
                            Carregado = True
                        Catch ex As Exception
                            Dim cmdErro As New Erro With {.Produto = Produto}
                            cmdErro.CodErro.Text = ex.Message
                            cmdErro.ShowDialog()
                        End Try
                    End If
                End If
                Ds_Enc.Clear()
            End Using
        End If

        If Not Carregado Then
            Reg.CodIntEncomenda = -1
            Reg.CodEncomenda = ""
            Reg.CodFornecedor = ""
            Reg.CodMoeda = ""
            Reg.DscEncomenda = ""
            Reg.EncAnulada = False
            Reg.EstEncomenda = ""
            Reg.NomeFornecedor = ""
            Reg.Texto = "<-->"
            Reg.VlrMoeda = 1
        End If

    End Sub

    ''' <summary>
    ''' Resolves a family code into its description in the user's language, using the same DscParam
    ''' column pair as the cause loader.
    ''' </summary>
    Public Sub CarregarFamilia(ByRef Reg As Familia)

        Dim StrSql As String = String.Empty
        Dim BD As New Functions With {.Produto = Produto}
        Dim Idioma As Integer = (New Properties With {.Produto = Produto}).Idioma
        Dim Carregado As Boolean = False

        If String.IsNullOrEmpty(Reg.CodFamilia) Then
            Reg.CodFamilia = ""
            Reg.DscFamilia = ""
            Reg.Texto = ""
            Carregado = True
        End If

        If Not Carregado Then
            StrSql = "SELECT " & DscParam.DscFamilia(Idioma) & " FROM Familia WHERE CodFmlObj = '" & BD.FixString(Reg.CodFamilia) & "'"
            Using Ds_Familia As DataSet = BD.BDSelect(StrSql)
                If Ds_Familia.Tables.Count <> 0 Then
                    If Ds_Familia.Tables(0).Rows.Count <> 0 Then
                        Try
                            Reg.DscFamilia = DscParam.DscFamilia(Ds_Familia.Tables(0).Rows(0), Idioma, False)
                            Reg.Texto = Reg.CodFamilia & " - " & Reg.DscFamilia
                            Carregado = True
                        Catch ex As Exception
                            Dim cmdErro As New Erro With {.Produto = Produto}
                            cmdErro.CodErro.Text = ex.Message
                            cmdErro.ShowDialog()
                        End Try
                    End If
                End If
                Ds_Familia.Clear()
            End Using
        End If

        If Not Carregado Then
            Reg.CodFamilia = ""
            Reg.DscFamilia = ""
            Reg.Texto = "<-->"
        End If

    End Sub

    ''' <summary>
    ''' Resolves a tool, which is a row of Objectos with ObjFermta set, and limits it by the user's
    ''' entity and system scope. The filters apply to the LEFT JOINed CencustoFunc, ClienteFunc and
    ''' SistemasFunc rows, so a tool passes when at least one linked row belongs to the user.
    ''' </summary>
    Public Sub CarregarFerremanta(ByRef Reg As Ferramenta, Utilizador As Funcionario)

        Dim StrSql As String = String.Empty
        Dim BD As New Functions With {.Produto = Produto}
        Dim Carregado As Boolean = False
        Dim Prp As New Properties With {.Produto = Produto}

        If String.IsNullOrEmpty(Reg.CodFerramenta) Then
            Reg.Activa = False
            Reg.CodFerramenta = ""
            Reg.CodOperador = ""
            Reg.DataInactiva = Nothing
            Reg.DscFerramenta = ""
            Reg.Texto = ""
            Carregado = True
        End If

        If Not Carregado Then

            If Utilizador.NroEntidades <> 0 Then

                If Utilizador.TipoEntidade = "I" Then
                    ' Internal users need an internal object whose cost centre lists them, and
                    ' external users need an external object whose client lists them. Users of
                    ' type 'A' need either link, whatever the object's entity type.
                    StrSql = "AND (Objectos.FlgTipEnt = 'I' AND CencustoFunc.CodFunCnr = '" & BD.FixString(Utilizador.CodFuncionario) & "') "
                ElseIf Utilizador.TipoEntidade = "E" Then
                    StrSql = "AND (Objectos.FlgTipEnt = 'E' AND ClienteFunc.CodFunCnr = '" & BD.FixString(Utilizador.CodFuncionario) & "') "
                ElseIf Utilizador.TipoEntidade = "A" Then
                    StrSql = "AND (CencustoFunc.CodFunCnr = '" & BD.FixString(Utilizador.CodFuncionario) & "' OR ClienteFunc.CodFunCnr = '" & BD.FixString(Utilizador.CodFuncionario) & "') "
                End If

            End If

            ' Users with linked systems are further limited to objects whose system lists them in
            ' SistemasFunc; this fragment is appended after the entity fragment.
            If Utilizador.NroSistemas <> 0 Then
                StrSql = StrSql & "AND (SistemasFunc.CodFunCnr = '" & BD.FixString(Utilizador.CodFuncionario) & "') "
            End If
            If Prp.MotorBD = "JET" Then
                ' DISTINCT collapses the duplicate rows that the three joins produce when several
                ' employee links match the same object.
                StrSql = "SELECT DISTINCT Objectos.CodObjeto, Objectos.DscObjeto, Objectos.CodFunCnr, Objectos.FlgActivo, Objectos.DatActivo " &
                         "FROM (((Objectos LEFT JOIN CencustoFunc ON Objectos.CodCenCst = CencustoFunc.CodCenCst) " &
                         "LEFT JOIN ClienteFunc ON Objectos.CodCliNte = ClienteFunc.CodForNcd) " &
                         "LEFT JOIN SistemasFunc ON Objectos.CodSistem = SistemasFunc.CodSistem) " &
                         "WHERE ObjFermta = True AND CodObjeto = '" & BD.FixString(Reg.CodFerramenta) & "' " & StrSql
            ElseIf Prp.MotorBD = "SQL" Then
                StrSql = "SELECT DISTINCT Objectos.CodObjeto, Objectos.DscObjeto, Objectos.CodFunCnr, Objectos.FlgActivo, Objectos.DatActivo " &
                         "FROM (((Objectos LEFT JOIN CencustoFunc ON Objectos.CodCenCst = CencustoFunc.CodCenCst) " &
                         "LEFT JOIN ClienteFunc ON Objectos.CodCliNte = ClienteFunc.CodForNcd) " &
                         "LEFT JOIN SistemasFunc ON Objectos.CodSistem = SistemasFunc.CodSistem) " &
                         "WHERE ObjFermta = 1 AND CodObjeto = '" & BD.FixString(Reg.CodFerramenta) & "' " & StrSql
            End If
            Using Ds_Ferr As DataSet = BD.BDSelect(StrSql)
                If Ds_Ferr.Tables.Count <> 0 Then
                    If Ds_Ferr.Tables(0).Rows.Count <> 0 Then
                        Try
                            With Ds_Ferr.Tables(0).Rows(0)
                                Reg.CodOperador = If(Not .IsNull("CodFunCnr"), .Item("CodFunCnr"), "")
                                Reg.DscFerramenta = If(Not .IsNull("DscObjeto"), .Item("DscObjeto"), "")
                                Reg.Texto = Reg.CodFerramenta & " - " & Reg.DscFerramenta
                                ' A null FlgActivo counts as active and a null DatActivo becomes
                                ' Date.MinValue. An empty or unresolved code instead sets Activa
                                ' to False and DataInactiva to Nothing.
                                Reg.Activa = If(Not .IsNull("FlgActivo"), .Item("FlgActivo"), True)
                                Reg.DataInactiva = If(Not .IsNull("DatActivo"), .Item("DatActivo"), Date.MinValue)
                            End With
                            Carregado = True
                        Catch ex As Exception
                            Dim cmdErro As New Erro With {.Produto = Produto}
                            cmdErro.CodErro.Text = ex.Message
                            cmdErro.ShowDialog()
                        End Try
                    End If
                End If
                Ds_Ferr.Clear()
            End Using
            ' As in the payment-condition loader, this reset sits inside the lookup branch; the
            ' empty-code case is already handled above.
            If Not Carregado Then
                Reg.Activa = False
                Reg.CodFerramenta = ""
                Reg.CodOperador = ""
                Reg.DataInactiva = Nothing
                Reg.DscFerramenta = ""
                Reg.Texto = "<-->"
            End If

        End If

    End Sub

End Class
