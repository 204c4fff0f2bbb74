' Decides whether an employee may change a record by reading an owner column from the database and
' comparing it with the employee's code. It also checks accounts against the Active Directory
' domain and holds plain data classes for access results, order lines, lots and article
' classification. Each record check first lets the CYBEREN code through. It then skips the
' ownership test when VerificarAcesso denies the given access code, and otherwise reads the first
' row returned by BDSelect. A null or empty owner column allows the change, while a different
' owner, a missing row or a read error refuses it. A refusal can show a message built from
' LoadString. Several checks put their result into the shared DS data set and clear it afterwards,
' so whatever DS held before the call is lost. VerificarUtilizadorOTProjecto runs
' VerificarUtilizadorOT before its own entity and system tests.
#Region " Import(s) "
Imports System.Data.SqlClient
Imports System.DirectoryServices.AccountManagement
#End Region

Partial Public Class Functions

#Region " Variable(s) "
#End Region

#Region " Function(s) "

    ''' <summary>
    ''' Returns True when the employee may change the Gastos record with code CodGastos. There is no
    ''' query for CYBEREN, for employees lacking CST008, or for a null or empty CodGastos; the
    ''' result is True in each case. Otherwise CodFunCnr of the first row decides. With Show False
    ''' the refusal message is suppressed, so the caller has to report the refusal itself.
    ''' </summary>
    Public Function VerificarUtilizadorDocumentoCusto(Utilizador As Parametros.Funcionario, _
                                              CodGastos As String, _
                                              Optional ByVal Show As Boolean = True) As Boolean

        Dim mSel As String = String.Empty
        ' mRes stays False unless a branch below sets it, so a code with no Gastos row, or an
        ' exception while reading the column, ends as a refusal.
        Dim mRes As Boolean = False

        If Utilizador.CodFuncionario = "CYBEREN" Then Return True

        ' The ownership rule binds only employees for whom VerificarAcesso grants CST008; for
        ' everyone else the record is treated as unrestricted.
        If Not VerificarAcesso(Utilizador, "CST008", False) Then Return True

        ' With no code there is nothing to look up, so the check passes instead of querying with
        ' an empty literal.
        If String.IsNullOrEmpty(CodGastos) Then Return True

        ' CodGastos goes into a quoted SQL literal after passing through FixString, so any change
        ' to the quoting must keep that call.
        mSel = "SELECT CodFunCnr " & _
               "FROM Gastos " & _
               "WHERE CodGastos = '" & FixString(CodGastos) & "'"

        ' BDSelect's result replaces the shared DS, discarding whatever it held.
        DS = BDSelect(mSel)

        ' Table and row counts are used as Booleans, where zero is False. An empty result
        ' therefore skips straight to the refusal.
        If DS.Tables.Count Then
            If DS.Tables(0).Rows.Count Then
                Try
                    ' A null or empty CodFunCnr means no owner is recorded, so any employee who
                    ' reached this point may change the record.
                    If DS.Tables(0).Rows(0).IsNull("CodFunCnr") Then
                        mRes = True
                    Else
                        If DS.Tables(0).Rows(0)("CodFunCnr") = "" Then
                            mRes = True
                        Else
                            ' Only an exact match passes. For example, owner "ABC" with employee
                            ' "ABC" gives True, while employee "XYZ" leaves mRes False.
                            If DS.Tables(0).Rows(0)("CodFunCnr") = Utilizador.CodFuncionario Then mRes = True
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If
        End If

        ' Clear empties the rows of DS but keeps the object, so later readers of DS find no
        ' leftover data.
        DS.Clear()

        ' Message F5010 with caption F0020 appears only on refusal and only when Show is True.
        If Not mRes And Show Then MsgBox(LoadString("F5010"), MsgBoxStyle.Information, LoadString("F0020"))

        Return mRes

    End Function

    ''' <summary>
    ''' Returns whether the SamAccountName Utilizador exists in the domain named by
    ''' ActiveDirectoryNomeDominio for the current Produto. When Estado is True the account must
    ''' also be enabled. Any exception, such as an unreachable domain, yields False.
    ''' </summary>
    Public Function VerificarUtilizadorDominioActivo(Utilizador As String, Estado As Boolean) As Boolean
        ' The Properties instance is created only to read the domain name that belongs to this
        ' Produto.
        Dim p As New Properties With {.Produto = Produto}

        Try
            ' Using disposes the context on every return path, including the early Return inside
            ' the If.
            Using ctx As New PrincipalContext(ContextType.Domain, p.ActiveDirectoryNomeDominio)
                ' FindByIdentity returns Nothing when no account matches.
                Dim u As UserPrincipal = UserPrincipal.FindByIdentity(ctx, IdentityType.SamAccountName, Utilizador)

                If Estado Then
                    ' u?.Enabled is Nothing when u is Nothing or Enabled has no value, and If maps
                    ' that to False. Only a found, enabled account returns True.
                    Return If(u?.Enabled, False)
                End If

                ' With Estado False only existence is checked, so a disabled account still returns
                ' True.
                Return u IsNot Nothing
            End Using
        Catch ex As Exception : End Try

        ' This line is reached only after an exception, since both paths inside Using return.
        Return False
    End Function

    ''' <summary>
    ''' Returns True when the employee may change the ReqEnc request numbered UltRqcEnc, judged by
    ''' its CodEmiFun. It has no Show parameter, so the F1114 message always appears on refusal. It
    ''' returns its result by assigning to the function name.
    ''' </summary>
    Public Function VerificarUtilizadorEncomenda(Utilizador As Parametros.Funcionario, _
                                                 UltRqcEnc As Integer) As Boolean

        Dim mSel As String = String.Empty
        Dim mRes As Boolean = False

        If Utilizador.CodFuncionario = "CYBEREN" Then Return True

        ' With Or, an employee lacking either ENC001 or ENC002 passes unrestricted. The CodEmiFun
        ' test applies only to employees who hold both codes. VB's Or evaluates both
        ' VerificarAcesso calls.
        If Not VerificarAcesso(Utilizador, "ENC001", False) Or Not VerificarAcesso(Utilizador, "ENC002", False) Then Return True

        ' UltRqcEnc is an Integer concatenated straight into the SQL, so no quoting is needed.
        mSel = "SELECT CodEmiFun " & _
               "FROM ReqEnc " & _
               "WHERE UltRqcEnc = " & UltRqcEnc

        DS = BDSelect(mSel)

        ' As with the Gastos check, an empty result leaves mRes False and refuses.
        If DS.Tables.Count Then
            If DS.Tables(0).Rows.Count Then
                Try
                    ' A null or empty CodEmiFun means no issuer is recorded, which allows the
                    ' change.
                    If DS.Tables(0).Rows(0).IsNull("CodEmiFun") Then
                        mRes = True
                    Else
                        If DS.Tables(0).Rows(0)("CodEmiFun") = "" Then
                            mRes = True
                        Else
                            ' Otherwise only the employee recorded as issuer may change the
                            ' request.
                            If DS.Tables(0).Rows(0)("CodEmiFun") = Utilizador.CodFuncionario Then mRes = True
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If
        End If


        ' DS is cleared here too, so callers cannot read this query's row from DS afterwards.
        DS.Clear()

        ' Unlike the other checks, there is no Show flag to suppress this message.
        If Not mRes Then MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))

        VerificarUtilizadorEncomenda = mRes

    End Function

    ''' <summary>
    ''' Checks a cost item against its registering employee, CodRegFun. The rules are the same as
    ''' for cost documents: no owner means anyone may change it, a missing row means refusal, and
    ''' the CYBEREN code always passes.
    ''' </summary>
    Public Function VerificarUtilizadorItemCusto(Utilizador As Parametros.Funcionario, _
                                                 UltAptReg As Integer, _
                                                 Optional ByVal Show As Boolean = True) As Boolean

        Dim mSel As String
        Dim mRes As Boolean = False

        If Utilizador.CodFuncionario = "CYBEREN" Then Return True

        ' CST003 gates this check; employees without it may change any Cadap record.
        If Not VerificarAcesso(Utilizador, "CST003", False) Then Return True

        ' UltAptReg is numeric and concatenated without quotes.
        mSel = "SELECT CodRegFun " & _
               "FROM Cadap " & _
               "WHERE UltAptReg = " & UltAptReg

        ' The local dsRes, disposed by Using, keeps this query out of the shared DS.
        Using dsRes = BDSelect(mSel)
            If dsRes.Tables.Count Then
                If dsRes.Tables(0).Rows.Count Then
                    Try
                        If dsRes.Tables(0).Rows(0).IsNull("CodRegFun") Then
                            mRes = True
                        Else
                            If dsRes.Tables(0).Rows(0)("CodRegFun") = "" Then
                                mRes = True
                            Else
                                ' Only the registering employee passes once CodRegFun holds a
                                ' value.
                                If dsRes.Tables(0).Rows(0)("CodRegFun") = Utilizador.CodFuncionario Then mRes = True
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End If

            dsRes.Clear()
        End Using

        ' F1114 is the same refusal message used by the order, movement and OT checks.
        If Not mRes And Show Then MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))

        Return mRes

    End Function

    ''' <summary>
    ''' Returns True when the employee may change the Movimentos row whose UltMovMto equals
    ''' CodIntMovimento. The decision uses CodRegFun of the Cadap row the movement points to, with
    ''' the same CST003 gating as the cost item check.
    ''' </summary>
    Public Function VerificarUtilizadorMovimento(Utilizador As Parametros.Funcionario, _
                                                 CodIntMovimento As Integer, _
                                                 Optional ByVal Show As Boolean = True) As Boolean

        Dim mSel As String = String.Empty
        Dim mRes As Boolean = False

        If Utilizador.CodFuncionario = "CYBEREN" Then Return True

        If Not VerificarAcesso(Utilizador, "CST003", False) Then Return True

        ' The LEFT JOIN keeps a movement even without a matching Cadap row. CodRegFun is then
        ' null, which counts as no owner and allows the change. A movement number with no
        ' Movimentos row returns nothing and is refused.
        mSel = "SELECT Cadap.CodRegFun " & _
               "FROM (Movimentos " & _
               "LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) " & _
               "WHERE Movimentos.UltMovMto = " & CodIntMovimento

        ' The result goes into the shared DS, replacing its contents.
        DS = BDSelect(mSel)

        If DS.Tables.Count Then
            If DS.Tables(0).Rows.Count Then
                Try
                    If DS.Tables(0).Rows(0).IsNull("CodRegFun") Then
                        mRes = True
                    Else
                        If DS.Tables(0).Rows(0)("CodRegFun") = "" Then
                            mRes = True
                        Else
                            ' Only the employee who registered the linked Cadap row passes when
                            ' CodRegFun is set.
                            If DS.Tables(0).Rows(0)("CodRegFun") = Utilizador.CodFuncionario Then mRes = True
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If
        End If

        DS.Clear()

        ' The refusal message is shown only when Show is True.
        If Not mRes And Show Then MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))

        Return mRes

    End Function

    ''' <summary>
    ''' Returns True when the employee may change the Calibra record whose CodOrdClb equals CodOT,
    ''' gated by MAN012. Two columns can grant access: CodProFun is tested first, then CodFunCnr.
    ''' </summary>
    Public Function VerificarUtilizadorOT(Utilizador As Parametros.Funcionario, _
                                          CodOT As String, _
                                          Optional ByVal Show As Boolean = True) As Boolean

        Dim mRes As Boolean = False

        If Utilizador.CodFuncionario = "CYBEREN" Then Return True

        If Not VerificarAcesso(Utilizador, "MAN012", False) Then Return True

        ' CodOT passes through FixString into a quoted literal. A local dsRes is used, so DS is
        ' untouched.
        Using dsRes = BDSelect("SELECT CodProFun, CodFunCnr FROM Calibra WHERE CodOrdClb = '" & FixString(CodOT) & "'")
            If dsRes.Tables.Count Then
                If dsRes.Tables(0).Rows.Count Then
                    Try
                        ' A null or empty CodProFun allows anyone, even when CodFunCnr is set.
                        If dsRes.Tables(0).Rows(0).IsNull("CodProFun") Then
                            mRes = True
                        Else
                            If dsRes.Tables(0).Rows(0)("CodProFun") = "" Then
                                mRes = True
                            Else
                                ' Example: with CodProFun "A" and CodFunCnr "B", employee "A"
                                ' passes here and "B" passes at the CodFunCnr test below. Employee
                                ' "C" is refused.
                                If dsRes.Tables(0).Rows(0)("CodProFun") = Utilizador.CodFuncionario Then
                                    mRes = True
                                Else
                                    ' CodFunCnr is consulted only when CodProFun is set and
                                    ' differs from the employee. A null or empty CodFunCnr then
                                    ' means refusal.
                                    If Not dsRes.Tables(0).Rows(0).IsNull("CodFunCnr") Then
                                        If dsRes.Tables(0).Rows(0)("CodFunCnr") <> "" Then
                                            If dsRes.Tables(0).Rows(0)("CodFunCnr") = Utilizador.CodFuncionario Then mRes = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End If

            dsRes.Clear()
        End Using

        ' Show False suppresses the message, as in the other checks.
        If Not mRes And Show Then MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))

        Return mRes

    End Function

    ''' <summary>
    ''' Combines the VerificarUtilizadorOT ownership check with entity and system filters on the
    ''' same Calibra row. FlgTipEnt "I" ties the record to a cost centre in CodCenCst, and "E" ties
    ''' it to a client in CodCliNte. In either case, the Entidade passed in or the employee's own
    ''' list must cover the code as a prefix. Afterwards CodSistem must start with one of the
    ''' employee's systems.
    ''' </summary>
    Public Function VerificarUtilizadorOTProjecto(Utilizador As Parametros.Funcionario, _
                                                  CodOT As String, _
                                                  Entidade As PEntidade) As Boolean

        ' The lists are filled only on the branches that need them, so each Carregar call runs at
        ' most once per check.
        Dim cCentrosCusto As New List(Of String)
        Dim cClientes As New List(Of String)
        Dim cSistemas As New List(Of String)

        Dim Res As Boolean = True

        ' Show defaults to True in this call, so VerificarUtilizadorOT shows its own refusal
        ' message. This method then returns False without a second message.
        If VerificarUtilizadorOT(Utilizador, CodOT) Then

            ' A second query on the same key reads the entity flag and the codes that the filters
            ' compare.
            Using dsRes = BDSelect("SELECT FlgTipEnt, CodCenCst, CodCliNte, CodSistem FROM Calibra WHERE CodOrdClb = '" & FixString(CodOT) & "'")
                If dsRes.Tables.Count Then
                    If dsRes.Tables(0).Rows.Count Then

                        Try
                            If Not dsRes.Tables(0).Rows(0).IsNull("FlgTipEnt") Then
                                ' ToUpper makes the flag test case-insensitive, so "i" also
                                ' selects the cost centre branch.
                                If dsRes.Tables(0).Rows(0)("FlgTipEnt").ToString.ToUpper = "I" Then
                                    If Not dsRes.Tables(0).Rows(0).IsNull("CodCenCst") Then
                                        If dsRes.Tables(0).Rows(0)("CodCenCst") <> "" Then

                                            ' When the caller supplies a cost centre filter, only
                                            ' that prefix counts and the employee's lists are not
                                            ' consulted. For example, CodeText "12" accepts
                                            ' CodCenCst "1203" but refuses "4501". And evaluates
                                            ' both sides.
                                            If Entidade.Tag = "CenCusto" And Not Entidade.CodeText = "" Then
                                                If Not dsRes.Tables(0).Rows(0)("CodCenCst").ToString.StartsWith(Entidade.CodeText) Then
                                                    Res = False
                                                End If
                                            Else
                                                ' When NroEntidades is false or zero, the employee
                                                ' has no entity restriction and Res stays True.
                                                If Utilizador.NroEntidades Then
                                                    ' An employee whose TipoEntidade is "E" is refused
                                                    ' any record of type I.
                                                    If Utilizador.TipoEntidade = "E" Then
                                                        Res = False
                                                    Else
                                                        cCentrosCusto.AddRange(CarregarUtilizadorCentrosCusto(Utilizador))

                                                        ' FirstOrDefault returns Nothing when no entry is a
                                                        ' prefix of CodCenCst. For example, the list
                                                        ' {"12","45"} accepts "1203" through "12" but
                                                        ' refuses "3300".
                                                        If cCentrosCusto.FirstOrDefault(Function(f) dsRes.Tables(0).Rows(0)("CodCenCst").ToString.StartsWith(f)) Is Nothing Then
                                                            Res = False
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    If dsRes.Tables(0).Rows(0)("FlgTipEnt").ToString.ToUpper = "E" Then
                                        If Not dsRes.Tables(0).Rows(0).IsNull("CodCliNte") Then
                                            If dsRes.Tables(0).Rows(0)("CodCliNte") <> "" Then

                                                ' A client filter from the caller replaces the
                                                ' employee's lists, in the same way as the cost
                                                ' centre branch above.
                                                If Entidade.Tag = "Cliente" And Not Entidade.CodeText = "" Then
                                                    If Not dsRes.Tables(0).Rows(0)("CodCliNte").ToString.StartsWith(Entidade.CodeText) Then
                                                        Res = False
                                                    End If
                                                Else
                                                    If Utilizador.NroEntidades Then
                                                        ' An employee whose TipoEntidade is "I" is refused
                                                        ' any record of type E.
                                                        If Utilizador.TipoEntidade = "I" Then
                                                            Res = False
                                                        Else
                                                            cClientes.AddRange(CarregarUtilizadorClientes(Utilizador))

                                                            ' The same prefix rule applies to clients: CodCliNte
                                                            ' must start with at least one code from
                                                            ' CarregarUtilizadorClientes.
                                                            If cClientes.FirstOrDefault(Function(f) dsRes.Tables(0).Rows(0)("CodCliNte").ToString.StartsWith(f)) Is Nothing Then
                                                                Res = False
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            ' The system test runs only after the entity test has passed, and it
                            ' ignores Entidade.
                            If Res Then
                                If Not dsRes.Tables(0).Rows(0).IsNull("CodSistem") Then
                                    If dsRes.Tables(0).Rows(0)("CodSistem") <> "" Then
                                        ' Only employees with NroSistemas set are restricted by
                                        ' system. A null or empty CodSistem also passes.
                                        If Utilizador.NroSistemas Then

                                            cSistemas.AddRange(CarregarUtilizadorSistemas(Utilizador))

                                            ' The prefix matching is the same as for cost centres
                                            ' and clients.
                                            If cSistemas.FirstOrDefault(Function(f) dsRes.Tables(0).Rows(0)("CodSistem").ToString.StartsWith(f)) Is Nothing Then
                                                Res = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                End If

                dsRes.Clear()
            End Using

            ' This message appears only when the ownership check passed but a filter refused the
            ' record.
            If Not Res Then MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))

            Return Res
        Else
            ' The refusal was already reported by VerificarUtilizadorOT.
            Return False
        End If
    End Function

    ''' <summary>
    ''' Pairs an access code with the result of checking it. The constructor sets "" and False, so a
    ''' new instance never holds Nothing in CodAcesso.
    ''' </summary>
    Public Class Acesso

        Public Sub New()
            Me._CodAcesso = ""
            Me._ResAcesso = False
        End Sub

        Private _CodAcesso As String
        Public Property CodAcesso() As String
            Get
                Return _CodAcesso
            End Get
            Set(ByVal Value As String)
                Me._CodAcesso = Value
            End Set
        End Property

        Private _ResAcesso As Boolean
        Public Property ResAcesso() As Boolean
            Get
                Return _ResAcesso
            End Get
            Set(ByVal Value As Boolean)
                Me._ResAcesso = Value
            End Set
        End Property

    End Class

    Partial Public Class ObjOT

        ' Propiedades ..

    End Class

    ''' <summary>
    ''' Carries the values of one order line. The fields are not initialised, so string properties
    ''' start as Nothing and numeric ones as 0 until set. No setter validates its input.
    ''' </summary>
    Public Class ArtigoEncomenda

        Private _CodIntEncomenda As Integer
        Private _CodFornecedor As String
        Private _ItmArtigo As Integer
        Private _CodArtigo As String
        Private _CstArtigo As Double
        Private _DscArtigo As String
        Private _QtdArtigo As Double
        Private _UndArtigo As String
        Private _TaxaIVA As Double
        ''' <summary>
        ''' FlgArmazem and CodArmazem are set independently, and nothing here keeps them consistent
        ''' with each other.
        ''' </summary>
        Private _FlgArmazem As Boolean
        Private _CodArmazem As String
        Private _CodOT As String
        Private _CodObjeto As String
        Private _CodSistema As String
        ''' <summary>
        ''' The setter accepts any string. Nothing in the class limits FlgTipEnt to the "I" and "E"
        ''' values that the Calibra checks above distinguish.
        ''' </summary>
        Private _FlgTipEnt As String
        Private _CodCencusto As String
        Private _CodCliente As String
        Private _CodRubrica As String
        Private _Texto As String

#Region " Property (IntEncomenda) "

        Public Property CodIntEncomenda() As Integer
            Get
                Return _CodIntEncomenda
            End Get
            Set(ByVal Value As Integer)
                Me._CodIntEncomenda = Value
            End Set
        End Property

#End Region

#Region " Property (Fornecedor) "

        Public Property CodFornecedor() As String
            Get
                Return _CodFornecedor
            End Get
            Set(ByVal Value As String)
                Me._CodFornecedor = Value
            End Set
        End Property

#End Region

#Region " Property (ItmArtigo) "

        Public Property ItmArtigo() As Integer
            Get
                Return _ItmArtigo
            End Get
            Set(ByVal Value As Integer)
                Me._ItmArtigo = Value
            End Set
        End Property

#End Region

#Region " Property (CodArtigo) "

        Public Property CodArtigo() As String
            Get
                Return _CodArtigo
            End Get
            Set(ByVal Value As String)
                Me._CodArtigo = Value
            End Set
        End Property

#End Region

#Region " Property (CstArtigo) "

        Public Property CstArtigo() As Double
            Get
                Return _CstArtigo
            End Get
            Set(ByVal Value As Double)
                Me._CstArtigo = Value
            End Set
        End Property

#End Region

#Region "Property (DscArtigo)"

        Public Property DscArtigo() As String
            Get
                Return _DscArtigo
            End Get
            Set(ByVal Value As String)
                Me._DscArtigo = Value
            End Set
        End Property

#End Region

#Region " Property (QtdArtigo) "

        Public Property QtdArtigo() As Double
            Get
                Return _QtdArtigo
            End Get
            Set(ByVal Value As Double)
                Me._QtdArtigo = Value
            End Set
        End Property

#End Region

#Region "Property (UndArtigo)"

        Public Property UndArtigo() As String
            Get
                Return _UndArtigo
            End Get
            Set(ByVal Value As String)
                Me._UndArtigo = Value
            End Set
        End Property

#End Region

        Public Property TaxaIVA() As Double
            Get
                Return _TaxaIVA
            End Get
            Set(ByVal Value As Double)
                Me._TaxaIVA = Value
            End Set
        End Property

#Region " Property (FlgArmazem) "

        Public Property FlgArmazem() As Boolean
            Get
                Return _FlgArmazem
            End Get
            Set(ByVal Value As Boolean)
                Me._FlgArmazem = Value
            End Set
        End Property

#End Region

#Region " Property (CodArmazem) "

        Public Property CodArmazem() As String
            Get
                Return _CodArmazem
            End Get
            Set(ByVal Value As String)
                Me._CodArmazem = Value
            End Set
        End Property

#End Region

        Public Property CodOT() As String
            Get
                Return _CodOT
            End Get
            Set(ByVal Value As String)
                Me._CodOT = Value
            End Set
        End Property

        Public Property CodObjeto() As String
            Get
                Return _CodObjeto
            End Get
            Set(ByVal Value As String)
                Me._CodObjeto = Value
            End Set
        End Property

        Public Property CodSistema() As String
            Get
                Return _CodSistema
            End Get
            Set(ByVal Value As String)
                Me._CodSistema = Value
            End Set
        End Property

#Region " Property (FlgTipEnt) "

        Public Property FlgTipEnt() As String
            Get
                Return _FlgTipEnt
            End Get
            Set(ByVal Value As String)
                Me._FlgTipEnt = Value
            End Set
        End Property

#End Region

#Region " Property (CodCencusto) "

        Public Property CodCencusto() As String
            Get
                Return _CodCencusto
            End Get
            Set(ByVal Value As String)
                Me._CodCencusto = Value
            End Set
        End Property

#End Region

#Region " Property (CodCliente) "

        Public Property CodCliente() As String
            Get
                Return _CodCliente
            End Get
            Set(ByVal Value As String)
                Me._CodCliente = Value
            End Set
        End Property

#End Region

#Region " Property (CodRubrica) "

        Public Property CodRubrica() As String
            Get
                Return _CodRubrica
            End Get
            Set(ByVal Value As String)
                Me._CodRubrica = Value
            End Set
        End Property

#End Region

        Public Property Texto() As String
            Get
                Return _Texto
            End Get
            Set(ByVal Value As String)
                Me._Texto = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Holds a lot code with its cost and quantity as Doubles. The class keeps no link to an order
    ''' line.
    ''' </summary>
    Public Class ArtigoLote

        Private _CodLote As String
        Private _CstLote As Double
        Private _QtdLote As Double

        Public Property CodLote() As String
            Get
                Return _CodLote
            End Get
            Set(ByVal Value As String)
                Me._CodLote = Value
            End Set
        End Property

        Public Property CstLote() As Double
            Get
                Return _CstLote
            End Get
            Set(ByVal Value As Double)
                Me._CstLote = Value
            End Set
        End Property

        Public Property QtdLote() As Double
            Get
                Return _QtdLote
            End Get
            Set(ByVal Value As Double)
                Me._QtdLote = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Holds an article classification at three levels: class, family and subfamily. Each level has
    ''' Cod, Dsc and Txt strings, and there are ten Carat string slots. All of them start as
    ''' Nothing.
    ''' </summary>
    Public Class MestreArtigos

        ' Propiedades ..
        Private _CodClasse As String
        Private _DscClasee As String
        Private _TxtClasse As String
        Private _CodFamilia As String
        Private _DscFamilia As String
        Private _TxtFamilia As String
        Private _CodSubFamilia As String
        Private _DscSubFamilia As String
        Private _TxtSubFamilia As String
        ''' <summary>
        ''' Carat01 to Carat10 are separate fields rather than an array, so code that walks them has
        ''' to name each property.
        ''' </summary>
        Private _Carat01 As String
        Private _Carat02 As String
        Private _Carat03 As String
        Private _Carat04 As String
        Private _Carat05 As String
        Private _Carat06 As String
        Private _Carat07 As String
        Private _Carat08 As String
        Private _Carat09 As String
        Private _Carat10 As String


        Public Property CodClasse() As String
            Get
                Return _CodClasse
            End Get
            Set(ByVal value As String)
                Me._CodClasse = Value
            End Set
        End Property
        Public Property DscClasee() As String
            Get
                Return _DscClasee
            End Get
            Set(ByVal Value As String)
                Me._DscClasee = Value
            End Set
        End Property
        Public Property TxtClasse() As String
            Get
                Return _TxtClasse
            End Get
            Set(ByVal Value As String)
                Me._TxtClasse = Value
            End Set
        End Property
        Public Property CodFamilia() As String
            Get
                Return _CodFamilia
            End Get
            Set(ByVal Value As String)
                Me._CodFamilia = Value
            End Set
        End Property
        Public Property DscFamilia() As String
            Get
                Return _DscFamilia
            End Get
            Set(ByVal Value As String)
                Me._DscFamilia = Value
            End Set
        End Property
        Public Property TxtFamilia() As String
            Get
                Return _TxtFamilia
            End Get
            Set(ByVal Value As String)
                Me._TxtFamilia = Value
            End Set
        End Property
        Public Property CodSubFamilia() As String
            Get
                Return _CodSubFamilia
            End Get
            Set(ByVal Value As String)
                Me._CodSubFamilia = Value
            End Set
        End Property
        Public Property DscSubFamilia() As String
            Get
                Return _DscSubFamilia
            End Get
            Set(ByVal Value As String)
                Me._DscSubFamilia = Value
            End Set
        End Property
        Public Property TxtSubFamilia() As String
            Get
                Return _TxtSubFamilia
            End Get
            Set(ByVal Value As String)
                Me._TxtSubFamilia = Value
            End Set
        End Property
        Public Property Carat01() As String
            Get
                Return _Carat01
            End Get
            Set(ByVal value As String)
                Me._Carat01 = Value
            End Set
        End Property
        Public Property Carat02() As String
            Get
                Return _Carat02
            End Get
            Set(ByVal Value As String)
                Me._Carat02 = Value
            End Set
        End Property

        Public Property Carat03() As String
            Get
                Return _Carat03
            End Get
            Set(ByVal value As String)
                Me._Carat03 = Value
            End Set
        End Property

        Public Property Carat04() As String
            Get
                Return _Carat04
            End Get
            Set(ByVal value As String)
                Me._Carat04 = Value
            End Set
        End Property

        Public Property Carat05() As String
            Get
                Return _Carat05
            End Get
            Set(ByVal value As String)
                Me._Carat05 = Value
            End Set
        End Property

        Public Property Carat06() As String
            Get
                Return _Carat06
            End Get
            Set(ByVal value As String)
                Me._Carat06 = Value
            End Set
        End Property

        Public Property Carat07() As String
            Get
                Return _Carat07
            End Get
            Set(ByVal value As String)
                Me._Carat07 = Value
            End Set
        End Property
        Public Property Carat08() As String
            Get
                Return _Carat08
            End Get
            Set(ByVal value As String)
                Me._Carat08 = Value
            End Set
        End Property

        Public Property Carat09() As String
            Get
                Return _Carat09
            End Get
            Set(ByVal value As String)
                Me._Carat09 = Value
            End Set
        End Property

        Public Property Carat10() As String
            Get
                Return _Carat10
            End Get
            Set(ByVal value As String)
                Me._Carat10 = Value
            End Set
        End Property

    End Class

#End Region

End Class
