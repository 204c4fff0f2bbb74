' Application settings are read and written here from two stores. One store is per-user registry
' values under a root path that RegKeyPrincipal builds from the Produto code. The other is the
' Options table (plus Factores, Moedas and WebOpcoes), queried through a new Functions instance on
' each read. No value is cached: every property access opens the registry key or runs its query
' again. Readers fall back to fixed defaults when a key, row or column is missing, Null or out of
' range, and most swallow conversion errors. Produto must be assigned before any other member is
' used, because both the registry path and every Functions instance depend on it.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

''' <summary>
''' The only instance state is Produto, so two Properties objects with the same Produto return the
''' same answers. Because every property goes back to the registry or database, reading one inside a
''' loop costs a key open or a query on each pass, and two reads can disagree if another process
''' writes in between.
''' </summary>
Public Class Properties

#Region "Declarações"
    'Propriedades da Classe. 

    ''' <summary>
    ''' Código da Aplicação. Obtem o que está no registo, ou defeito definido no Componente "Clock"
    ''' </summary>
    ''' <value>Recebe uma String de Tamanho 4 como "AWW" ou "AWWE"</value>
    ''' <remarks>Logo a partida, a variável assume o valor que tenha sido definido no componente Winctrl/Clock na variável "PRODUTO" do Controlo</remarks> 
    Public Produto As String                'Nome do Componente Principal. Componente usado: WinCtrl.DLL / Clock
#End Region

#Region "Tabela OPTIONS"


    ''' <summary>
    ''' Se o tipo de autenticação assumir Active Directory do Windows. Assumir com TRUE o bloqueio automático de Utilizadores no Software
    ''' </summary>
    ''' <returns>Retorna um valor True ou False</returns>
    ''' <remarks></remarks> 
    Public ReadOnly Property ActiveDirectoryBloquearUtilizador As Boolean

        Get
            ' Each Options-backed property follows this pattern. It creates a fresh Functions
            ' object and copies this object's Produto into it before calling BDSelect, so the
            ' query runs against whatever database Functions chooses for that product code. If
            ' Produto were left unset here, the query would not be tied to the caller's product.
            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto

            ' False is the answer whenever Options has no row, the column is Null, or the stored
            ' value cannot be converted to Boolean. The empty Catch below keeps that default.
            Dim Ret As Boolean = False

            ' Options is treated as a single-row settings table. Only Rows(0) is consulted in this
            ' property and in all the others below, so any extra rows never influence the result.
            Using ds As DataSet = objFuncoes.BDSelect("SELECT FlgActDir FROM Options")

                ' Both guards are needed before Rows(0) is touched. A DataSet with no table, or a
                ' table with no rows, would otherwise throw outside the Try and escape to the
                ' caller.
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' IsNull is tested first so CBool never receives DBNull. With AndAlso, a
                        ' Null column short-circuits to False. For a non-Null value, any stored
                        ' nonzero or True value gives True and a stored 0 or False gives False.
                        Ret = Not ds.Tables(0).Rows(0).IsNull("FlgActDir") AndAlso CBool(ds.Tables(0).Rows(0).Item("FlgActDir"))

                    Catch ex As Exception
                    End Try
                End If

                ' Rows are cleared before the Using block disposes the DataSet. Every query in
                ' this class ends the same way.
                ds.Clear()
            End Using
            Return Ret

        End Get

    End Property

    ''' <summary>
    ''' Se o tipo de autenticação assumir Active Directory do Windows. Assumir o Domínio/Grupo de Segurança
    ''' </summary>
    ''' <value></value>
    ''' <returns>Retorna um valor no formato string sendo: Domínio/GruposSegurança</returns>
    ''' <remarks></remarks> 
    Public ReadOnly Property ActiveDirectoryNomeDominio As String

        Get

            ' The domain text is returned exactly as stored, with no trimming or splitting. The
            ' object-typed Item is converted to String on assignment to Ret.
            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto

            Dim Ret As String = ""

            Using ds As DataSet = objFuncoes.BDSelect("SELECT NamActDir FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' A Null column gives an empty string. A failed conversion inside the Try
                        ' also leaves Ret at the empty string set above.
                        Ret = If(Not ds.Tables(0).Rows(0).IsNull("NamActDir"), ds.Tables(0).Rows(0).Item("NamActDir"), "")

                    Catch ex As Exception
                    End Try
                End If

                ds.Clear()
            End Using
            Return Ret

        End Get


    End Property

    ''' <summary>
    ''' Variável de Parametrização, que quando actualizada num Registo, actualiza o J.T.M. nos Materiais. 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Geralmente o valor registado é o flag True</remarks>
    Public ReadOnly Property ActualizarCustoMestreArtigos() As Boolean

        Get
            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto

            ' Starts at True, so a missing Options row, a Null column or a conversion failure all
            ' mean "update the master cost".
            Dim RetBoo As Boolean = True

            Using ds As DataSet = objFuncoes.BDSelect("SELECT CstMesArt FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    ' Worked cases: CstMesArt Null gives True; a stored False gives True; a stored
                    ' True gives False. The column holds the opposite flag, as the existing note
                    ' explains, so only an explicit True switches this off.
                    Try
                        'Se campo é Vazio (*) coloca activo
                        ' CstMesArt is the Options box "do not update the unit cost in the master", so it is negated.
                        RetBoo = ds.Tables(0).Rows(0).IsNull("CstMesArt") OrElse Not CBool(ds.Tables(0).Rows(0).Item("CstMesArt"))

                    Catch ex As Exception
                    End Try
                End If

                ds.Clear()
            End Using
            Return RetBoo

        End Get

    End Property


    ''' <summary>
    ''' The default warehouse code is kept per Windows user in the registry under the product root,
    ''' not in Options. Each user of the same database can therefore have a different default.
    ''' </summary>
    Public Property Armazem() As String
        Get
            Dim Ret As String
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            ' When the root key is missing the result is an empty string. When the key exists but
            ' ini_DefArmaze does not, GetValue yields Nothing, and that is what is returned.
            Ret = If(regKey IsNot Nothing, regKey.GetValue("ini_DefArmaze"), "")
            Return Ret
        End Get
        Set(ByVal Value As String)
            ' The value is trimmed before storing, so " A01 " is saved as "A01". The root key is
            ' opened for writing without being created, so it must already exist when this setter
            ' runs. Most registry setters in this class share that precondition.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_DefArmaze", Value.Trim)
        End Set
    End Property

    ''' <summary>
    ''' Indica o segundo intervalo escolhido no calendario de Disponibilidade para nos dias da semana j
    ''' </summary>
    ''' <value></value>
    ''' <returns>Número Inteiro</returns>
    ''' <remarks></remarks>
    Public Property CalendarioEscalaTempo As Integer     'Obter / actualizar escala de tempo 

        Get
            Dim Ret As Integer

            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            ' The default of 4 applies when the key or value is missing, when the stored number
            ' lies outside 0..5, or when the comparison throws on non-numeric text.
            Ret = 4 'Valor Defeito

            Try
                If regKey IsNot Nothing AndAlso regKey.GetValue("ini_CalEscTempo") IsNot Nothing Then
                    ' The range is enforced on read, not on write. The setter stores any Integer,
                    ' so a saved 9 is kept in the registry but reads back as 4.
                    If (regKey.GetValue("ini_CalEscTempo") >= 0 And regKey.GetValue("ini_CalEscTempo") <= 5) Then
                        Ret = regKey.GetValue("ini_CalEscTempo")
                    End If
                End If

            Catch ex As Exception
                'Valor Defeito = 4
            End Try

            Return Ret
        End Get

        Set(ByVal Value As Integer)
            ' No validation happens here. The getter's 0..5 check is what keeps bad values out of
            ' the calendar.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_CalEscTempo", Value)
        End Set

    End Property

    Public Property CalendarioModoVisualização As Integer   'Obter / actualizar o modo visualização calendario

        Get

            Dim Ret As Integer
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            ' Default 1 applies to a missing key or value, a non-numeric value (CInt throws into
            ' the Catch) or a number outside 0..2.
            Ret = 1     ' Valor Defeito

            Try
                If regKey IsNot Nothing AndAlso regKey.GetValue("ini_CalModoVis") IsNot Nothing Then
                    ' The accepted 0..2 span matches the three members of
                    ' MWWModoVisualizaçãoCalendário. A stored 3 reads back as 1.
                    If (CInt(regKey.GetValue("ini_CalModoVis")) >= 0 And CInt(regKey.GetValue("ini_CalModoVis")) <= 2) Then
                        Ret = regKey.GetValue("ini_CalModoVis")
                    End If
                End If

            Catch ex As Exception
                'Valor Defeito = 1
            End Try

            Return Ret
        End Get

        Set(ByVal Value As Integer)
            ' The value is written unchecked. Out-of-range numbers are only filtered when the
            ' getter reads them back.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_CalModoVis", Value)
        End Set

    End Property

    Public Property CalendarioPrimeiroDia As Integer    'Obter / actualizar o Primeiro dia da Semana

        Get

            Dim Ret As Integer
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            ' Default 1 applies when nothing valid is stored.
            Ret = 1 'Valor Defeito

            Try
                If regKey IsNot Nothing AndAlso regKey.GetValue("ini_CalPrmDia") IsNot Nothing Then
                    ' Accepts 0..6, one index per weekday. A stored 7 or a negative number falls
                    ' back to 1. Text such as "Mon" makes CInt throw, and the Catch keeps 1.
                    If (CInt(regKey.GetValue("ini_CalPrmDia")) >= 0 And CInt(regKey.GetValue("ini_CalPrmDia")) <= 6) Then
                        Ret = regKey.GetValue("ini_CalPrmDia")
                    End If
                End If

            Catch ex As Exception
                'Valor Defeito = 1
            End Try

            Return Ret
        End Get

        Set(ByVal Value As Integer)
            ' The value is stored unchecked. The getter's 0..6 check filters it on read.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_CalPrmDia", Value)
        End Set

    End Property

    Public ReadOnly Property Conexão() As String
        Get
            ' The Functions instance is only used to run Desencriptar on the stored SQL
            ' credentials.
            Dim objFuncoes As New Functions() With {.Produto = Produto}

            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Dim StringLigacao As String = String.Empty

            ' MotorBD comes from the registry for full products and is forced to "JET" for express
            ' codes. Any other engine text leaves the string empty, and callers must treat an
            ' empty result as "no database configured".
            If MotorBD = "JET" Then
                ' JET needs only the database file path, so the result is the OLE DB provider
                ' clause followed by "Data Source=" and the stored path.
                If (regKey IsNot Nothing) AndAlso Not String.IsNullOrEmpty(regKey.GetValue("ini_basedados")) Then
                    StringLigacao = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & regKey.GetValue("ini_basedados")
                End If

            ElseIf MotorBD = "SQL" Then
                ' SQL needs both a server and a catalog. If either value is missing or empty, the
                ' whole string stays empty rather than being returned half-built.
                If (regKey IsNot Nothing) AndAlso Not String.IsNullOrEmpty(regKey.GetValue("ini_Servidor")) AndAlso Not String.IsNullOrEmpty(regKey.GetValue("ini_SqlBasedados")) Then
                    StringLigacao = "Data Source=" & regKey.GetValue("ini_Servidor")
                    StringLigacao &= ";Initial Catalog=" & regKey.GetValue("ini_SqlBasedados")

                    ' ini_SqlSecurity chooses the login. 0 adds Trusted_Connection=Yes; 1 adds
                    ' user ID and password, each passed through Desencriptar first. Any other
                    ' stored number adds no credentials clause at all.
                    If regKey.GetValue("ini_SqlSecurity") = 0 Then
                        StringLigacao &= ";Trusted_Connection=Yes"
                    ElseIf regKey.GetValue("ini_SqlSecurity") = 1 Then
                        StringLigacao &= ";User ID=" & objFuncoes.Desencriptar(regKey.GetValue("ini_SqlUser"))
                        StringLigacao &= ";Password=" & objFuncoes.Desencriptar(regKey.GetValue("ini_SqlPassword"))
                    End If

                    StringLigacao &= ";Application Name=TorneLin Desktop v" & My.Application.Info.Version.ToString
                    StringLigacao &= ";Connection Timeout=90"
                End If
            End If

            Return StringLigacao
        End Get
    End Property


    ''' <summary>
    ''' Recebe uma string "dd/MM/yyyy" nas configurações / threads
    ''' </summary>
    Public ReadOnly Property DateFormat As String
        Get
            ' The pattern comes from the calling thread's current culture at the moment of the
            ' call and is not stored anywhere. For example, an en-US thread yields "M/d/yyyy".
            ' Changing the thread culture changes the result.
            Return Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern
        End Get
    End Property

    ''' <summary>
    ''' Only the four file-copy columns are read. Each Ficheiro field is assigned only when its
    ''' column is non-Null, so Null columns leave Ficheiro's own initial values in place.
    ''' </summary>
    Public ReadOnly Property Ficheiros() As Ficheiro
        Get
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto

            Dim Ret As Ficheiro = New Ficheiro

            Using ds As DataSet = objFuncoes.BDSelect("SELECT FlgFilDoc, LocFilDoc, FlgFilImg, LocFilImg FROM Options")
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    ' One Try covers all four fields. A conversion failure on an earlier flag
                    ' skips the remaining assignments, which keep their initial values.
                    Try
                        'CopiarDocumentos
                        If Not ds.Tables(0).Rows(0).IsNull("FlgFilDoc") Then
                            Ret.CopiarDocumentos = CBool(ds.Tables(0).Rows(0).Item("FlgFilDoc"))
                        End If

                        'PastaDocumentos
                        If Not ds.Tables(0).Rows(0).IsNull("LocFilDoc") Then
                            Ret.PastaDocumentos = CStr(ds.Tables(0).Rows(0).Item("LocFilDoc"))

                            ' Exactly one trailing backslash is stripped so callers can append
                            ' "\name" without doubling it. "D:\Docs\" becomes "D:\Docs", and
                            ' "D:\Docs\\" becomes "D:\Docs\" because only the last character is
                            ' removed.
                            If Ret.PastaDocumentos.EndsWith("\") Then
                                Ret.PastaDocumentos = Ret.PastaDocumentos.Substring(0, Ret.PastaDocumentos.LastIndexOf("\"))
                            End If
                        End If

                        'CopiarImagens
                        If Not ds.Tables(0).Rows(0).IsNull("FlgFilImg") Then
                            Ret.CopiarImagens = CBool(ds.Tables(0).Rows(0).Item("FlgFilImg"))
                        End If


                        'PastaImagens
                        If Not ds.Tables(0).Rows(0).IsNull("LocFilImg") Then
                            Ret.PastaImagens = CStr(ds.Tables(0).Rows(0).Item("LocFilImg"))

                            ' The image folder gets the same single-backslash trim as the
                            ' documents folder.
                            If Ret.PastaImagens.EndsWith("\") Then
                                Ret.PastaImagens = Ret.PastaImagens.Substring(0, Ret.PastaImagens.LastIndexOf("\"))
                            End If
                        End If

                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return Ret
        End Get

    End Property

    ''' <summary>
    ''' Company identification is returned from the Options columns, one column per field.
    ''' </summary>
    Public ReadOnly Property Empresa() As Functions.Empresa
        Get
            Dim objEmpresa As Functions.Empresa
            Dim Rec As String = String.Empty


            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto

            ' Every field is set to an empty string before the query. Callers get empty text
            ' rather than Nothing when Options has no row, or for fields after the point where a
            ' failure stopped the reads.
            objEmpresa.NomComercial = ""
            objEmpresa.NroContribuinte = ""
            objEmpresa.Morada = ""
            objEmpresa.CodPostal = ""
            objEmpresa.Localidade = ""
            objEmpresa.Cidade = ""
            objEmpresa.Pais = ""
            objEmpresa.Telefone = ""
            objEmpresa.Fax = ""
            objEmpresa.EMail = ""
            objEmpresa.PaginaWeb = ""
            objEmpresa.Observacoes = ""

            Rec = "SELECT NomCmlEmp, NroCtbEmp, EndEmpres, CodPstEmp, LclEmpres, CidEmpres, PasEmpres, TelEmpres, FaxEmpres, Email_Emp, WebUrlEmp, ObsEmpres FROM Options"
            Using ds As DataSet = objFuncoes.BDSelect(Rec)

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        With ds.Tables(0).Rows(0)
                            ' Null columns become empty strings. Non-Null values are converted to
                            ' String as they are assigned, so a numeric tax number such as
                            ' 123456789 arrives as "123456789".
                            objEmpresa.NomComercial = If(Not .IsNull("NomCmlEmp"), .Item("NomCmlEmp"), "")
                            objEmpresa.NroContribuinte = If(Not .IsNull("NroCtbEmp"), .Item("NroCtbEmp"), "")
                            objEmpresa.Morada = If(Not .IsNull("EndEmpres"), .Item("EndEmpres"), "")
                            objEmpresa.CodPostal = If(Not .IsNull("CodPstEmp"), .Item("CodPstEmp"), "")
                            objEmpresa.Localidade = If(Not .IsNull("LclEmpres"), .Item("LclEmpres"), "")
                            objEmpresa.Cidade = If(Not .IsNull("CidEmpres"), .Item("CidEmpres"), "")
                            objEmpresa.Pais = If(Not .IsNull("PasEmpres"), .Item("PasEmpres"), "")
                            objEmpresa.Telefone = If(Not .IsNull("TelEmpres"), .Item("TelEmpres"), "")
                            objEmpresa.Fax = If(Not .IsNull("FaxEmpres"), .Item("FaxEmpres"), "")
                            objEmpresa.EMail = If(Not .IsNull("Email_Emp"), .Item("Email_Emp"), "")
                            objEmpresa.PaginaWeb = If(Not .IsNull("WebUrlEmp"), .Item("WebUrlEmp"), "")
                            objEmpresa.Observacoes = If(Not .IsNull("ObsEmpres"), .Item("ObsEmpres"), "")
                        End With
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            ' The populated value is returned even when the query produced nothing. In that case
            ' every field is an empty string.
            Return objEmpresa

        End Get

    End Property

    ''' <summary>
    ''' Agrega o Valor das Linhas (Linhas Principais) a todas as Linhas Secundárias da mesma referência. Obrigatório Originais e Valorizado.  
    ''' </summary>
    Public ReadOnly Property EncomendaAlterarCusto As Boolean
        Get

            ' This reads the same FlgVlrEnc column that EncomendaParam exposes as AlterarCusto, so
            ' the two agree when read at the same moment.
            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto
            Dim RetBoo As Boolean = False

            Using ds As DataSet = objFuncoes.BDSelect("SELECT FlgVlrEnc FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' A Null flag or a failed conversion leaves the False default.
                        If Not ds.Tables(0).Rows(0).IsNull("FlgVlrEnc") Then RetBoo = CBool(ds.Tables(0).Rows(0).Item("FlgVlrEnc"))
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return RetBoo

        End Get
    End Property

    Public ReadOnly Property EncomendaParam As EncomendasParam

        Get

            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim DataSetRec As String = String.Empty
            Dim objEncParam As New EncomendasParam

            ' A single query loads every order parameter. Each column name must exist in Options:
            ' IsNull on an unknown name throws, and the Catch would then leave that field and all
            ' later ones at their initial values.
            DataSetRec = "SELECT EncUsr01_, FlgEnc01_, FlgVlr01_, EncUsr02_, FlgEnc02_, FlgVlr02_, FlgVlrEnc, EncPrepar, UltLclEnt FROM Options"
            Using ds As DataSet = objFuncoes.BDSelect(DataSetRec)

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        With ds.Tables(0).Rows(0)
                            'UTILIZADOR 01
                            objEncParam.CodEnc01 = If(Not .IsNull("EncUsr01_"), .Item("EncUsr01_"), "")   'Cod Utilizador
                            ' The user-code flags default to False when Null. Each value is
                            ' assigned as stored, so a numeric bit column is converted to Boolean
                            ' by the property's own type.
                            objEncParam.CodEnc01Obrigatorio = If(Not .IsNull("FlgEnc01_"), .Item("FlgEnc01_"), False)
                            objEncParam.CodEnc01AgregaValores = If(Not .IsNull("FlgVlr01_"), .Item("FlgVlr01_"), False)

                            'UTILIZADOR 02
                            objEncParam.CodEnc02 = If(Not .IsNull("EncUsr02_"), .Item("EncUsr02_"), "")
                            objEncParam.CodEnc02Obrigatorio = If(Not .IsNull("FlgEnc02_"), .Item("FlgEnc02_"), False)
                            objEncParam.CodEnc02AgregaValores = If(Not .IsNull("FlgVlr02_"), .Item("FlgVlr02_"), False)

                            'ALTERAR CUSTO
                            objEncParam.AlterarCusto = If(Not .IsNull("FlgVlrEnc"), .Item("FlgVlrEnc"), False)
                            ' PreparacaoAutomatica and UltimoLocalEntrega both default to True on
                            ' Null, unlike the other flags in this group.
                            objEncParam.PreparacaoAutomatica = If(Not .IsNull("EncPrepar"), .Item("EncPrepar"), True)

                            'ULTIMO LOCAL DE ENTREGA
                            objEncParam.UltimoLocalEntrega = If(Not .IsNull("UltLclEnt"), .Item("UltLclEnt"), True)

                        End With
                    Catch ex As Exception

                    End Try
                End If
                ds.Clear()
            End Using

            Return objEncParam

        End Get
    End Property

    ''' <summary>
    ''' Stored as 1 or 0 under ini_FecharRpt.
    ''' </summary>
    Public Property FecharRelatorios() As Boolean                           'Obter / Modificar o antigo parametro da Configuração Útil
        Get
            Dim Ret As Boolean
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = False
            ' Only a stored 1 gives True. A stored 0 or 2, a missing value or a missing key all
            ' give False.
            If regKey IsNot Nothing AndAlso regKey.GetValue("ini_FecharRpt") IsNot Nothing Then Ret = If(regKey.GetValue("ini_FecharRpt") = 1, True, False)
            Return Ret
        End Get
        Set(ByVal Value As Boolean)
            ' True is written as 1 and False as 0, which is the encoding the getter expects.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_FecharRpt", If(Value, 1, 0))
        End Set
    End Property

#End Region

#Region "Tabelas ROOT"


    ''' <summary>
    ''' Window and calendar settings for the availability screen live in the subkey
    ''' "\Principal\RegFuncDisponibilidade" under the product root. They are separate from the root
    ''' values used by CalendarioModoVisualização.
    ''' </summary>
    Public Property FuncDisponibilidadeReg() As RegFuncDisponibilidadeReg
        Get
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal & "\Principal\RegFuncDisponibilidade", False)
            Dim objReg As New RegFuncDisponibilidadeReg

            ' If the subkey does not exist yet, a RegFuncDisponibilidadeReg with its own defaults
            ' is returned.
            If regKey IsNot Nothing Then

                'Estado da Janela
                If regKey.GetValue("ini_WinSta") IsNot Nothing Then objReg.EstadoJanela = If(regKey.GetValue("ini_WinSta") = 1, True, False)

                'Tamanho
                If regKey.GetValue("ini_WinX") IsNot Nothing AndAlso (regKey.GetValue("ini_WinX") >= 700 And regKey.GetValue("ini_WinX") <= My.Computer.Screen.WorkingArea.Width) Then objReg.Comprimento = CInt(regKey.GetValue("ini_WinX"))
                ' Width (ini_WinX) must be at least 700 and height (ini_WinY) at least 605, and
                ' each must be no larger than the screen's current working area. For example, on a
                ' 1366×728 area a stored height of 800 is ignored and the default is kept. X goes
                ' to Comprimento and Y to Largura.
                If regKey.GetValue("ini_WinY") IsNot Nothing AndAlso (regKey.GetValue("ini_WinY") >= 605 And regKey.GetValue("ini_WinY") <= My.Computer.Screen.WorkingArea.Height) Then objReg.Largura = CInt(regKey.GetValue("ini_WinY"))

                'Modo Visualização
                If regKey.GetValue("ini_CalModoVis") IsNot Nothing Then
                    ' Uses the same 0..2 range as the root calendar mode, but this value lives in
                    ' the subkey and is independent of the root one.
                    If regKey.GetValue("ini_CalModoVis") >= 0 And regKey.GetValue("ini_CalModoVis") <= 2 Then
                        objReg.CalendarioModoVisualizacao = regKey.GetValue("ini_CalModoVis")
                    End If
                End If

            End If

            Return objReg

        End Get
        Set(ByVal Value As RegFuncDisponibilidadeReg)

            ' Opened writable. Nothing here means the subkey has never been created.
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal & "\Principal\RegFuncDisponibilidade", True)


            If regKey Is Nothing Then
                ' The missing subkey is created under HKCU\Software using the same product path
                ' that RegKeyPrincipal returns, plus "\Principal\RegFuncDisponibilidade".
                ' CreateSubKey also opens the key if it already exists.
                regKey = Registry.CurrentUser.OpenSubKey("Software", True)
                If Produto = "AWW" Then
                    regKey = regKey.CreateSubKey("Cyberen\AutoWinWin\Principal\RegFuncDisponibilidade")
                ElseIf Produto = "AWWE" Then
                    regKey = regKey.CreateSubKey("Cyberen\AutoWinWin Express\Principal\RegFuncDisponibilidade")
                ElseIf Produto = "IWW" Then
                    regKey = regKey.CreateSubKey("Cyberen\InnWinWin\Principal\RegFuncDisponibilidade")
                ElseIf Produto = "IWWE" Then
                    regKey = regKey.CreateSubKey("Cyberen\InnWinWin Express\Principal\RegFuncDisponibilidade")
                ElseIf Produto = "MWW" Then
                    regKey = regKey.CreateSubKey("Cyberen\TorneLin\Principal\RegFuncDisponibilidade")
                ElseIf Produto = "MWWE" Then
                    regKey = regKey.CreateSubKey("Cyberen\TorneLin Express\Principal\RegFuncDisponibilidade")
                End If
            End If

            'Guardar o resto das propriedades.
            regKey.SetValue("ini_WinSta", If(Value.EstadoJanela, 1, 0))
            ' All four values are written unconditionally. Range checks only happen when they are
            ' read back, so a width below 700 is saved but then ignored by the getter.
            regKey.SetValue("ini_WinX", Value.Comprimento)
            regKey.SetValue("ini_WinY", Value.Largura)
            regKey.SetValue("ini_CalModoVis", Value.CalendarioModoVisualizacao)

            'Encerrar a Chave de Registo
            regKey.Close()

        End Set
    End Property

    ''' <summary>
    ''' Reads FlgUltVer. False is returned for no row, a Null value or a failed conversion; the
    ''' Catch resets to False explicitly.
    ''' </summary>
    Public ReadOnly Property GarantirMesmaVersao() As Boolean
        Get

            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto
            Dim RetBoo As Boolean = False

            Using ds As DataSet = objFuncoes.BDSelect("SELECT FlgUltVer FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not ds.Tables(0).Rows(0).IsNull("FlgUltVer") Then
                            RetBoo = CBool(ds.Tables(0).Rows(0).Item("FlgUltVer"))
                        End If
                    Catch ex As Exception
                        RetBoo = False
                    End Try
                End If
                ds.Clear()
            End Using

            Return RetBoo

        End Get
    End Property

    ''' <summary>
    ''' Stored as 1 or 0 under ini_gravarreg. Only a stored 1 reads as True, and a missing value
    ''' reads as False.
    ''' </summary>
    Public Property GravarAutoReg() As Boolean
        Get
            Dim Ret As Boolean
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = False
            ' Any stored number other than 1, including 2 or -1, reads as False.
            If regKey IsNot Nothing AndAlso regKey.GetValue("ini_gravarreg") IsNot Nothing Then Ret = If(regKey.GetValue("ini_gravarreg") = 1, True, False)
            Return Ret
        End Get
        Set(ByVal Value As Boolean)
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_gravarreg", If(Value, 1, 0))
        End Set
    End Property

    ''' <summary>
    ''' Reports the GUID declared on the assembly that contains Properties, not the entry assembly.
    ''' </summary>
    Public ReadOnly Property GUID As String
        Get
            ' Indexing the first attribute assumes the assembly carries a GuidAttribute. Passing
            ' the text through Guid normalises it, so "{ABCD...}" comes back in the lower-case
            ' hyphenated form that ToString gives.
            Dim objGUID As Guid = New Guid(CType(Me.GetType.Assembly.GetCustomAttributes(GetType(GuidAttribute), False)(0), GuidAttribute).Value)
            Return objGUID.ToString()
        End Get
    End Property

    ''' <summary>
    ''' A GUID text saved per user, separate from the assembly GUID above. An empty string is
    ''' returned when the key or value is missing.
    ''' </summary>
    Public Property GUIDRegisto As String
        Get
            Dim Ret As String
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = If(regKey IsNot Nothing AndAlso regKey.GetValue("ini_guid") IsNot Nothing, regKey.GetValue("ini_guid"), "")
            Return Ret
        End Get
        Set(ByVal Value As String)
            ' Stored as given, without trimming or checking the format.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_guid", Value)
        End Set
    End Property


#End Region


#Region "Tabela HistoricoUtilizacao"


    ''' <summary>
    ''' Se vai mostrar histórico de Funcionamento dos Objectos
    ''' 0 - Não Mostra
    ''' 1 - Mostra se o número de Objectos for inferior a 100
    ''' 2 - Mostra sem Restrições
    ''' </summary>
    Public ReadOnly Property HistoricoUtilizacao As Integer
        Get
            ' Reads the usage-history mode from FlgMovObj.
            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto
            ' 1 is the fallback for no row, a Null value, a non-numeric value (the Catch keeps 1)
            ' or a value outside 0..2.
            Dim Ret As Integer = 1

            Using ds As DataSet = objFuncoes.BDSelect("SELECT FlgMovObj FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        'Se campo é Vazio (*) coloca automático
                        Ret = If(Not ds.Tables(0).Rows(0).IsNull("FlgMovObj"), ds.Tables(0).Rows(0).Item("FlgMovObj"), 1)
                        ' Worked cases: 5 becomes 1, -1 becomes 1, and 0 and 2 pass through
                        ' unchanged.
                        If Ret < 0 Or Ret > 2 Then Ret = 1

                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return Ret
        End Get
    End Property

    ''' <summary>
    ''' Obtém e Modifica o período de trabalho nas Opções
    ''' </summary>
    ''' <value>Define os parâmetros da Estrutura do tipo PeriodoTrabalho</value>
    ''' <remarks></remarks>
    Public Property HorárioTrabalho() As Functions.PeriodoTrabalho

        Get
            ' Scratch value reused to pull the time of day out of each stored time column.
            Dim ResultadoData As DateTime = Nothing
            Dim rowsFactor() As DataRow = Nothing

            Dim objFuncoes As New Functions() With {.Produto = Produto}
            ' Every member is initialised before the query, so missing data still yields a usable
            ' working day.
            Dim objPeriodoTrabalho As New Functions.PeriodoTrabalho()

            'Inicializações
            objPeriodoTrabalho.CodDiaTrabPriHora = ""
            ' The defaults describe an 08:00–17:00 day with a 12:00–13:00 lunch, all on today's
            ' date, with one hour for each intervention time and zero tolerance.
            objPeriodoTrabalho.CodDiaTrabRestHora = ""
            objPeriodoTrabalho.CodDiaSabado = ""
            objPeriodoTrabalho.CodDiaDomingo = ""
            objPeriodoTrabalho.CodHorTrab = ""
            objPeriodoTrabalho.InicioTrabalho = Now.Date.AddHours(8)
            objPeriodoTrabalho.InicioAlmoço = Now.Date.AddHours(12)
            objPeriodoTrabalho.FimAlmoço = Now.Date.AddHours(13)
            objPeriodoTrabalho.FimTrabalho = Now.Date.AddHours(17)
            objPeriodoTrabalho.TempoComIHT = 1
            objPeriodoTrabalho.TempoSemIHT = 1
            objPeriodoTrabalho.Tolerancia = 0

            'Valores dos Factores dos Dias da Semana
            objPeriodoTrabalho.ValDiaTrabPriHora = 1
            ' Day factors start at 1, meaning no surcharge, until a matching Factores row says
            ' otherwise.
            objPeriodoTrabalho.ValDiaTrabRestHora = 1
            objPeriodoTrabalho.ValDiaSabado = 1
            objPeriodoTrabalho.ValDiaDomingo = 1

            Using ds As DataSet = objFuncoes.BDSelect("SELECT CodFacD01, CodFacD02, CodFacD03, CodFacD04, CodHorTrb, HorIniTrb, HorIniAlm, HorFimAlm, HorFimTrb, TmpComIht, TmpSemIht, TmpTotAll FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        With ds.Tables(0).Rows(0)
                            ' CodFacD04 feeds the Saturday code and CodFacD03 the Sunday code. The
                            ' setter writes them back in the same crossed order, so both sides
                            ' must change together or the days would swap.
                            objPeriodoTrabalho.CodDiaTrabPriHora = If(Not .IsNull("CodFacD01"), .Item("CodFacD01"), "")
                            objPeriodoTrabalho.CodDiaTrabRestHora = If(Not .IsNull("CodFacD02"), .Item("CodFacD02"), "")
                            objPeriodoTrabalho.CodDiaSabado = If(Not .IsNull("CodFacD04"), .Item("CodFacD04"), "")
                            objPeriodoTrabalho.CodDiaDomingo = If(Not .IsNull("CodFacD03"), .Item("CodFacD03"), "")
                            objPeriodoTrabalho.CodHorTrab = If(Not .IsNull("CodHorTrb"), .Item("CodHorTrb"), "")

                            'Horário trabalho hh:mm
                            If Not .IsNull("HorIniTrb") Then ResultadoData = .Item("HorIniTrb") : objPeriodoTrabalho.InicioTrabalho = Now.Date.AddMinutes(ResultadoData.Hour * 60 + ResultadoData.Minute)
                            ' For each of the four times only hour and minute are kept, re-based
                            ' on today's date. A stored value holding 12:30 on any date becomes
                            ' today at 12:30.
                            If Not .IsNull("HorIniAlm") Then ResultadoData = .Item("HorIniAlm") : objPeriodoTrabalho.InicioAlmoço = Now.Date.AddMinutes(ResultadoData.Hour * 60 + ResultadoData.Minute)
                            If Not .IsNull("HorFimAlm") Then ResultadoData = .Item("HorFimAlm") : objPeriodoTrabalho.FimAlmoço = Now.Date.AddMinutes(ResultadoData.Hour * 60 + ResultadoData.Minute)
                            ' An end time of 00:00 would equal today's midnight and fall before
                            ' the start, so it is moved to the next day's midnight. A 08:00–00:00
                            ' day therefore runs to the end of today.
                            If Not .IsNull("HorFimTrb") Then ResultadoData = .Item("HorFimTrb") : objPeriodoTrabalho.FimTrabalho = Now.Date.AddMinutes(ResultadoData.Hour * 60 + ResultadoData.Minute) : If objPeriodoTrabalho.FimTrabalho = Now.Date Then objPeriodoTrabalho.FimTrabalho = Now.Date.AddDays(1)

                            'Tempos de intervenção
                            ResultadoData = If(.IsNull("TmpComIht"), DateTime.MinValue.AddHours(1), .Item("TmpComIht"))
                            ' Durations are stored as times of day and turned into decimal hours
                            ' as hours plus minutes/60. For example, 01:45 gives 1 + 45/60 = 1.75.
                            ' A Null column gives one hour.
                            objPeriodoTrabalho.TempoComIHT = ResultadoData.Hour + ResultadoData.Minute / 60
                            ResultadoData = If(.IsNull("TmpSemIht"), DateTime.MinValue.AddHours(1), .Item("TmpSemIht"))
                            objPeriodoTrabalho.TempoSemIHT = ResultadoData.Hour + ResultadoData.Minute / 60

                            'Tolerancia
                            ResultadoData = If(Not .IsNull("TmpTotAll"), .Item("TmpTotAll"), DateTime.MinValue)
                            ' Tolerance has no hour default: Null gives MinValue, which converts
                            ' to 0.
                            objPeriodoTrabalho.Tolerancia = ResultadoData.Hour + ResultadoData.Minute / 60

                        End With

                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            ' Factores is only queried when at least one of the four day codes is set, so a
            ' configuration with no codes costs no second query.
            If objPeriodoTrabalho.CodDiaTrabPriHora <> "" Or objPeriodoTrabalho.CodDiaTrabRestHora <> "" Or objPeriodoTrabalho.CodDiaSabado <> "" Or objPeriodoTrabalho.CodDiaDomingo <> "" Then
                Using ds As DataSet = objFuncoes.BDSelect("SELECT CodFactor, PctFactor FROM Factores")
                    If ds.Tables.Count <> 0 Then
                        If objPeriodoTrabalho.CodDiaTrabPriHora <> "" Then
                            ' The code is passed through FixString before being quoted into the
                            ' DataTable.Select filter, and only the first matching row counts. A
                            ' numeric PctFactor p becomes 1 + p/100: 25 gives 1.25 and -10 gives
                            ' 0.9. A missing row, Null or non-numeric value keeps the factor at 1.
                            rowsFactor = ds.Tables(0).Select("CodFactor = '" & objFuncoes.FixString(objPeriodoTrabalho.CodDiaTrabPriHora) & "'")
                            If rowsFactor.Length <> 0 Then
                                If Not rowsFactor(0).IsNull("PctFactor") Then
                                    If IsNumeric(rowsFactor(0).Item("PctFactor")) Then objPeriodoTrabalho.ValDiaTrabPriHora = 1 + CDbl(rowsFactor(0).Item("PctFactor")) / 100
                                End If
                            End If
                        End If

                        ' The remaining three day codes use the same lookup and formula, each
                        ' updating only its own factor.
                        If objPeriodoTrabalho.CodDiaTrabRestHora <> "" Then
                            rowsFactor = ds.Tables(0).Select("CodFactor = '" & objFuncoes.FixString(objPeriodoTrabalho.CodDiaTrabRestHora) & "'")
                            If rowsFactor.Length <> 0 Then
                                If Not rowsFactor(0).IsNull("PctFactor") Then
                                    If IsNumeric(rowsFactor(0).Item("PctFactor")) Then objPeriodoTrabalho.ValDiaTrabRestHora = 1 + CDbl(rowsFactor(0).Item("PctFactor")) / 100
                                End If
                            End If
                        End If

                        If objPeriodoTrabalho.CodDiaSabado <> "" Then
                            rowsFactor = ds.Tables(0).Select("CodFactor = '" & objFuncoes.FixString(objPeriodoTrabalho.CodDiaSabado) & "'")
                            If rowsFactor.Length <> 0 Then
                                If Not rowsFactor(0).IsNull("PctFactor") Then
                                    If IsNumeric(rowsFactor(0).Item("PctFactor")) Then objPeriodoTrabalho.ValDiaSabado = 1 + CDbl(rowsFactor(0).Item("PctFactor")) / 100
                                End If
                            End If
                        End If

                        If objPeriodoTrabalho.CodDiaDomingo <> "" Then
                            rowsFactor = ds.Tables(0).Select("CodFactor = '" & objFuncoes.FixString(objPeriodoTrabalho.CodDiaDomingo) & "'")
                            If rowsFactor.Length <> 0 Then
                                If Not rowsFactor(0).IsNull("PctFactor") Then
                                    If IsNumeric(rowsFactor(0).Item("PctFactor")) Then objPeriodoTrabalho.ValDiaDomingo = 1 + CDbl(rowsFactor(0).Item("PctFactor")) / 100
                                End If
                            End If
                        End If
                    End If
                    ds.Clear()
                End Using
            End If

            ' Because the Factores lookup sits outside the Try, a failure there propagates to the
            ' caller instead of being swallowed.
            Return objPeriodoTrabalho
        End Get

        Set(ByVal value As Functions.PeriodoTrabalho)
            ' Writes eleven Options columns in one BDActualizar call. Declaring the array with
            ' bound 10 gives indexes 0..10, one per column.
            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto
            Dim actParams(10) As Functions.Param

            actParams(0).Campo = "CodFacD01"
            actParams(0).Tipo = DbType.String
            ' The four day codes are written as strings, keeping the Saturday → CodFacD04 and
            ' Sunday → CodFacD03 pairing that the getter reads.
            actParams(0).Valor = value.CodDiaTrabPriHora

            actParams(1).Campo = "CodFacD02"
            actParams(1).Tipo = DbType.String
            actParams(1).Valor = value.CodDiaTrabRestHora

            actParams(2).Campo = "CodFacD04"
            actParams(2).Tipo = DbType.String
            actParams(2).Valor = value.CodDiaSabado

            actParams(3).Campo = "CodFacD03"
            actParams(3).Tipo = DbType.String
            actParams(3).Valor = value.CodDiaDomingo

            'Campo HorIniTrb
            actParams(4).Campo = "HorIniTrb"
            actParams(4).Tipo = DbType.DateTime
            ' Each time is sent as text: today's date converted to String, a space, then the time
            ' as "HH:mm". For example, a start at 08:30 becomes the date text followed by "
            ' 08:30". The getter keeps only the hour and minute, so the date part does not matter
            ' on read.
            actParams(4).Valor = Now.Date & " " & value.InicioTrabalho.ToString("HH:mm")

            'Campo HorIniAlm
            actParams(5).Campo = "HorIniAlm"
            actParams(5).Tipo = DbType.DateTime
            actParams(5).Valor = Now.Date & " " & value.InicioAlmoço.ToString("HH:mm")

            'Campo HorFimAlm
            actParams(6).Campo = "HorFimAlm"
            actParams(6).Tipo = DbType.DateTime
            actParams(6).Valor = Now.Date & " " & value.FimAlmoço.ToString("HH:mm")

            'Campo HorFimTrb
            actParams(7).Campo = "HorFimTrb"
            actParams(7).Tipo = DbType.DateTime
            actParams(7).Valor = Now.Date & " " & value.FimTrabalho.ToString("HH:mm")

            'Campo TmpComIht
            actParams(8).Campo = "TmpComIht"
            actParams(8).Tipo = DbType.DateTime
            ' Durations are stored as times on DateTime.MinValue, so 1.75 hours is saved as 01:45.
            ' The getter reads that back as 1 + 45/60 = 1.75.
            actParams(8).Valor = DateTime.MinValue.AddHours(value.TempoComIHT)

            'Campo TmpSemIht
            actParams(9).Campo = "TmpSemIht"
            actParams(9).Tipo = DbType.DateTime
            actParams(9).Valor = DateTime.MinValue.AddHours(value.TempoSemIHT)

            'Campo TmpTotAll
            actParams(10).Campo = "TmpTotAll"
            actParams(10).Tipo = DbType.DateTime
            ' Tolerance uses the same encoding; 0.5 hours is saved as 00:30.
            actParams(10).Valor = DateTime.MinValue.AddHours(value.Tolerancia)

            ' Options is the target table for every write in this class. The third argument is an
            ' empty string here and in the other Options writers.
            objFuncoes.BDActualizar("Options", actParams, String.Empty)

        End Set
    End Property

#End Region

#Region " Idioma "

    ''' <summary>
    ''' Interface language index, stored per user under ini_idioma.
    ''' </summary>
    Public Property Idioma() As Integer

        Get

            ' IdiomaApp supplies the list of language codes, and its Count sets the upper bound
            ' for a valid stored index.
            Dim objIdiomas As New IdiomaApp()
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Dim Ret As Integer = 2      'Valor por defeito 2 = Português

            Try
                ' IsNumeric rejects text such as "pt". A number outside 0..Count-1 also keeps the
                ' default of 2. With five codes, for example, a stored 5 is rejected and 4 is
                ' accepted.
                If regKey IsNot Nothing AndAlso IsNumeric(regKey.GetValue("ini_idioma")) Then
                    If CInt(regKey.GetValue("ini_idioma")) >= 0 And CInt(regKey.GetValue("ini_idioma")) <= objIdiomas.CodIdiomas.Count - 1 Then Ret = regKey.GetValue("ini_idioma")
                End If
            Catch ex As Exception
                'valor defeito
            End Try
            Return Ret
        End Get

        Set(ByVal Value As Integer)
            ' No range check on write. An out-of-range index is stored and then ignored on the
            ' next read.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_idioma", Value)
        End Set

    End Property


#End Region


    ''' <summary>
    ''' Ponto de Encomenda. Reabastecer sempre
    ''' </summary>
    ''' <remarks></remarks>
    ''' <example></example>
    Public ReadOnly Property LinkComprar As String

        Get

            ' Idioma is re-read from the registry on every call, and 2 selects the Portuguese
            ' address. The MWW code gets one address and every other product code gets a second
            ' one, in both languages.
            If Idioma = 2 Then
                Return If(Produto = "MWW", "www.cmms-vendor.example/pt/como-comprar-software-de-manutencao/", "www.cmms-vendor.example/registo-tornelin-gratuito-direto")
            Else
                Return If(Produto = "MWW", "www.cmms-vendor.example/cmms-software-how-to-buy/", "www.cmms-vendor.example/tornelin-free-register-direct/")
            End If

        End Get

    End Property

    ''' <summary>
    ''' GES/MAO - Menu Ajuda
    ''' </summary>
    Public ReadOnly Property LinkDownloadCenter As String
        Get
            ' Any Idioma other than 2, including 0 and 1, selects the same non-Portuguese address.
            ' This holds for every link property below.
            Return If(Idioma = 2, "www.cmms-vendor.example/pt/download-center-pt", "www.cmms-vendor.example/download-center")
        End Get
    End Property

    ''' <summary>
    ''' Registo Manutenção. Apresentar caso tenha sido seleccionado um único produto, para levar à página de Go Live
    ''' </summary>
    ''' <remarks></remarks>
    ''' <example></example>
    Public ReadOnly Property LinkInstallOK As String
        Get

            ' One fixed address per language, independent of Produto.
            Return If(Idioma = 2, "www.cmms-vendor.example/pt/download-install-ok-pt/", "www.cmms-vendor.example/download-install-ok/")

        End Get
    End Property

    ''' <summary>
    '''  Registo Manutenção. Apresentar caso tenha sido seleccionado mais que um produto, para optar por 3 / 6 / 9 / 12 meses
    '''  </summary>
    ''' <remarks></remarks>
    ''' <example></example>
    Public ReadOnly Property LinkRegisto6Meses As String

        Get

            ' The 3, 6, 9 and 12 month variants differ only in their suffix. Each picks its
            ' language version through Idioma.
            Return If(Idioma = 2, "www.cmms-vendor.example/pt/registo-tornelin-gratuito-6m/", "www.cmms-vendor.example/tornelin-free-register-6m/")
        End Get

    End Property

    ''' <summary>
    '''  Registo Manutenção. Apresentar caso tenha sido seleccionado mais que um produto, para optar por 3 / 6 / 9 / 12 meses
    '''  </summary>
    ''' <remarks></remarks>
    ''' <example></example>
    Public ReadOnly Property LinkRegisto3Meses As String
        Get

            ' Same language rule as the other link properties: 2 selects the Portuguese path.
            Return If(Idioma = 2, "www.cmms-vendor.example/pt/registo-tornelin-gratuito-3m/", "www.cmms-vendor.example/tornelin-free-register-3m/")

        End Get

    End Property

    ''' <summary>
    '''  Registo Manutenção. Apresentar caso tenha sido seleccionado mais que um produto, para optar por 3 / 6 / 9 / 12 meses
    '''  </summary>
    ''' <remarks></remarks>
    ''' <example></example> 
    Public ReadOnly Property LinkRegisto9Meses As String

        Get

            ' Same language rule as the other link properties: 2 selects the Portuguese path.
            Return If(Idioma = 2, "www.cmms-vendor.example/pt/registo-tornelin-gratuito-9m/", "www.cmms-vendor.example/tornelin-free-register-9m/")

        End Get

    End Property

    ''' <summary>
    '''  Registo Manutenção. Apresentar caso tenha sido seleccionado mais que um produto, para optar por 3 / 6 / 9 / 12 meses
    '''  </summary>
    ''' <remarks></remarks>
    ''' <example></example> 
    Public ReadOnly Property LinkRegisto12Meses As String

        Get

            ' Same language rule as the other link properties: 2 selects the Portuguese path.
            Return If(Idioma = 2, "www.cmms-vendor.example/pt/registo-tornelin-gratuito-12m/", "www.cmms-vendor.example/tornelin-free-register-12m/")
        End Get
    End Property

    ''' <summary>
    ''' Registo Manutenção. Apresentar sempre na linha de pedido de suporte
    ''' </summary>
    ''' <remarks></remarks>
    ''' <example></example> 
    Public ReadOnly Property LinkSupport As String
        Get

            ' Support address chosen by Idioma alone.
            Return If(Idioma = 2, "www.cmms-vendor.example/pt/suporte-tecnico/", "www.cmms-vendor.example/technical-support/")

        End Get
    End Property


    ''' <summary>
    ''' Reads the same LocFilDoc column as Ficheiros.PastaDocumentos and applies the same
    ''' trailing-backslash trim. Unlike Ficheiros, it also writes the value back.
    ''' </summary>
    Public Property LocDocumentos() As String
        Get

            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim rtn As String = ""

            Using ds As DataSet = objFuncoes.BDSelect("SELECT LocFilDoc FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not ds.Tables(0).Rows(0).IsNull("LocFilDoc") Then
                            rtn = CStr(ds.Tables(0).Rows(0).Item("LocFilDoc"))
                            ' Only one trailing backslash is removed, so "D:\Docs\" becomes
                            ' "D:\Docs".
                            If rtn.EndsWith("\") Then rtn = rtn.Substring(0, rtn.LastIndexOf("\"))
                        End If
                    Catch ex As Exception
                        ' A conversion failure returns an empty path rather than whatever was
                        ' read.
                        rtn = ""
                    End Try
                End If
                ds.Clear()
            End Using

            Return rtn
        End Get

        Set(ByVal Value As String)
            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto
            Dim Parametros(0) As Functions.Param
            Parametros(0).Campo = "LocFilDoc"
            Parametros(0).Tipo = DbType.String
            ' The value is stored exactly as given. The backslash trim happens only on read, so
            ' "D:\Docs\" is saved with it and read back without it.
            Parametros(0).Valor = Value
            objFuncoes.BDActualizar("Options", Parametros, String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Program-files folder from LocFilPrg, with the same Null → "" and single trailing-backslash
    ''' trim as the document folder. It is read-only here.
    ''' </summary>
    Public ReadOnly Property LocFichPrograma() As String
        Get

            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim rtn As String = ""

            Using ds As DataSet = objFuncoes.BDSelect("SELECT LocFilPrg FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not ds.Tables(0).Rows(0).IsNull("LocFilPrg") Then
                            rtn = CStr(ds.Tables(0).Rows(0).Item("LocFilPrg"))
                            If rtn.EndsWith("\") Then rtn = rtn.Substring(0, rtn.LastIndexOf("\"))
                        End If
                    Catch ex As Exception
                        rtn = ""
                    End Try
                End If
                ds.Clear()
            End Using

            Return rtn
        End Get

    End Property

    ''' <summary>
    ''' Image folder from LocFilImg. It shares its column with Ficheiros.PastaImagens and uses the
    ''' same read trim and raw write as LocDocumentos.
    ''' </summary>
    Public Property LocImagens() As String
        Get

            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim rtn As String = ""

            Using ds As DataSet = objFuncoes.BDSelect("SELECT LocFilImg FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not ds.Tables(0).Rows(0).IsNull("LocFilImg") Then
                            rtn = CStr(ds.Tables(0).Rows(0).Item("LocFilImg"))
                            If rtn.EndsWith("\") Then rtn = rtn.Substring(0, rtn.LastIndexOf("\"))
                        End If
                    Catch ex As Exception
                        rtn = ""
                    End Try
                End If
                ds.Clear()
            End Using

            Return rtn
        End Get

        Set(ByVal Value As String)
            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto
            Dim Parametros(0) As Functions.Param
            Parametros(0).Campo = "LocFilImg"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = Value
            ' Written through the same single-parameter BDActualizar pattern used for the document
            ' folder.
            objFuncoes.BDActualizar("Options", Parametros, String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Local dos Relatorios Existentes na Opção LOCAL Útil
    ''' </summary>
    ''' <value>Tamanho máximo 255</value>
    ''' <returns>String que contem o Local</returns>
    ''' <remarks></remarks>
    Public Property LocRelatorios As String
        Get
            Dim Ret As String
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = String.Empty
            If regKey IsNot Nothing Then
                ' GetValue's second argument supplies an empty string when the value is missing,
                ' so the trim below never runs on Nothing.
                Ret = regKey.GetValue("ini_LocRpt", String.Empty)
                ' Removes one trailing backslash, as the database folder properties do.
                If Ret.EndsWith("\") Then Ret = Ret.Substring(0, Ret.LastIndexOf("\"))
            End If
            Return Ret
        End Get
        Set(ByVal Value As String)
            ' The value is trimmed before storing, so surrounding spaces never reach the path.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_LocRpt", Value.Trim)
        End Set
    End Property

    ''' <summary>
    ''' Manter o Custo do Artigo no Objecto, ao criar uma OT
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Por Defeito opção assume VERDADEIRO</remarks>
    Public ReadOnly Property ManterCustoArtigo() As Boolean

        Get
            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto
            ' Starts True, so no row, a Null column or a conversion failure all keep the article
            ' cost. Only a stored False turns it off.
            Dim RetBoo As Boolean = True

            Using ds As DataSet = objFuncoes.BDSelect("SELECT FlgExsCst FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        'Se campo é Vazio (*) coloca activo
                        RetBoo = ds.Tables(0).Rows(0).IsNull("FlgExsCst") OrElse CBool(ds.Tables(0).Rows(0).Item("FlgExsCst"))

                    Catch ex As Exception
                    End Try
                End If

                ds.Clear()
            End Using
            Return RetBoo


        End Get


    End Property

    ''' <summary>
    ''' Material coding parameters. The value ranges below are checked here, not in MateriaisParam.
    ''' </summary>
    Public ReadOnly Property MateriaisParam() As MateriaisParam

        Get
            Dim strRecordset As String = String.Empty
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto

            Dim objMatParam As New MateriaisParam

            strRecordset = "SELECT CodClasse, CodFamlia, CodSubFml, NroSeqArt, TipDocSda, CodDocSda, FlgCodArt FROM Options"
            Using ds As DataSet = objFuncoes.BDSelect(strRecordset)

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        With ds.Tables(0).Rows(0)
                            ' Each code segment length must be 1..5; anything else, or Null,
                            ' becomes 5. A stored 3 stays 3 and a stored 7 becomes 5. Non-numeric
                            ' text makes CInt throw, and the shared Catch then leaves this field
                            ' and every later one at MateriaisParam's initial values.
                            objMatParam.NroCodClasse = If(Not .IsNull("CodClasse") AndAlso (CInt(.Item("CodClasse")) >= 1 And CInt(.Item("CodClasse")) <= 5), .Item("CodClasse"), 5)
                            objMatParam.NroCodFamilia = If(Not .IsNull("CodFamlia") AndAlso (CInt(.Item("CodFamlia")) >= 1 And CInt(.Item("CodFamlia")) <= 5), .Item("CodFamlia"), 5)
                            objMatParam.NroCodSubFamilia = If(Not .IsNull("CodSubFml") AndAlso (CInt(.Item("CodSubFml")) >= 1 And CInt(.Item("CodSubFml")) <= 5), .Item("CodSubFml"), 5)
                            ' The article sequence length uses the same 1..5 range but falls back
                            ' to 3 instead of 5.
                            objMatParam.NroCodArtigo = If(Not .IsNull("NroSeqArt") AndAlso (CInt(.Item("NroSeqArt")) >= 1 And CInt(.Item("NroSeqArt")) <= 5), .Item("NroSeqArt"), 3)
                            ' The cost-document suggestion accepts 0..2, the span of DocCustoSug;
                            ' any other value gives DocCustoSug.Nenhum.
                            objMatParam.SugDocCusto = If(Not .IsNull("TipDocSda") AndAlso (CInt(.Item("TipDocSda")) >= 0 And CInt(.Item("TipDocSda")) <= 2), .Item("TipDocSda"), MateriaisParam.DocCustoSug.Nenhum)
                            objMatParam.CodDocCusto = If(Not .IsNull("CodDocSda"), .Item("CodDocSda"), "")
                            ' RecodificarArtigo is False unless the column holds a non-Null True.
                            objMatParam.RecodificarArtigo = If(Not .IsNull("FlgCodArt"), .Item("FlgCodArt"), False)
                        End With
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return objMatParam

        End Get

    End Property

    ''' <summary>
    ''' Entity view mode; ModoVisualizarEntidade lists the stored numbers.
    ''' </summary>
    Public Property ModoVer As Integer

        Get

            Dim Ret As Integer
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)

            ' AWW and AWWE always report 1, whatever the registry holds.
            If Produto = "AWW" Or Produto = "AWWE" Then
                'AWW com modulo de obras não deve mostrar o estado das OT e PT
                Ret = 1

            ElseIf regKey IsNot Nothing AndAlso regKey.GetValue("ini_ModoVer") IsNot Nothing AndAlso (CInt(regKey.GetValue("ini_ModoVer")) >= 0 And regKey.GetValue("ini_ModoVer") <= 2) Then
                'Outros softwares
                Ret = regKey.GetValue("ini_ModoVer")

            End If

            ' For other products, a missing key, a missing value or a value outside 0..2 leaves
            ' Ret at 0, the Integer default.
            Return Ret


        End Get

        Set(ByVal Value As Integer)

            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True)

            ' The setter mirrors the getter: for AWW and AWWE it always stores 1.
            If Produto = "AWW" Or Produto = "AWWE" Then
                'AWW com modulo de obras não deve mostrar o estado das OT e PT
                regKey.SetValue("ini_ModoVer", 1)
            Else
                ' Other products store Value when it is in 0..2 and 0 otherwise, so a request for
                ' 5 saves 0.
                regKey.SetValue("ini_ModoVer", If(Value >= 0 And Value <= 2, Value, 0))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only 0 and 1 are valid. Any other number reads as 0 and is written as 0.
    ''' </summary>
    Public Property ModoVerDevolucoes() As Integer                          'Obter / Modificar o modo, se deve mostrar materiais Activos as formas Activas

        Get

            Dim Ret As Integer
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = 0 'por defeito

            If regKey IsNot Nothing Then
                ' A missing value keeps 0. A non-numeric value makes CInt throw, and with no Try
                ' here that exception reaches the caller.
                If regKey.GetValue("ini_ModoDev") IsNot Nothing AndAlso (CInt(regKey.GetValue("ini_ModoDev")) = 0 Or CInt(regKey.GetValue("ini_ModoDev")) = 1) Then Ret = regKey.GetValue("ini_ModoDev")
            End If

            Return Ret

        End Get

        Set(ByVal Value As Integer)
            ' Out-of-range input is replaced by 0 before storing.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_ModoDev", If(Value = 0 Or Value = 1, Value, 0))
        End Set


    End Property

    ''' <summary>
    ''' Same two-value rule as ModoVerDevolucoes, under ini_ModoEnt.
    ''' </summary>
    Public Property ModoVerEntradas() As Integer                            'Obter / Modificar o modo, se deve mostrar materiais Activos as formas Activas
        Get

            Dim Ret As Integer
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = 0 'por defeito

            If regKey IsNot Nothing Then
                ' Accepts only 0 or 1; anything else leaves the default of 0.
                If regKey.GetValue("ini_ModoEnt") IsNot Nothing AndAlso (CInt(regKey.GetValue("ini_ModoEnt")) = 0 Or CInt(regKey.GetValue("ini_ModoEnt")) = 1) Then Ret = regKey.GetValue("ini_ModoEnt")
            End If

            Return Ret

        End Get

        Set(ByVal Value As Integer)
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_ModoEnt", If(Value = 0 Or Value = 1, Value, 0))
        End Set


    End Property

    ''' <summary>
    ''' Same two-value rule, under ini_ModoObj.
    ''' </summary>
    Public Property ModoVerObj() As Integer                                 'Obter / Modificar o modo, se deve mostrar objectos activos as formas activas
        Get

            Dim Ret As Integer
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = 0 'por defeito

            If regKey IsNot Nothing Then
                If regKey.GetValue("ini_ModoObj") IsNot Nothing AndAlso (CInt(regKey.GetValue("ini_ModoObj")) = 0 Or CInt(regKey.GetValue("ini_ModoObj")) = 1) Then Ret = regKey.GetValue("ini_ModoObj")
            End If

            Return Ret

        End Get
        Set(ByVal Value As Integer)
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_ModoObj", If(Value = 0 Or Value = 1, Value, 0))
        End Set


    End Property

    ''' <summary>
    ''' Tree-view mode for objects. It accepts 0..3 on both read and write; anything else becomes 0.
    ''' </summary>
    Public Property ModoVerObjTV() As Integer                                   'Obter / Modificar o modo visualização do Objecto na Treeview da Estrutura
        Get

            Dim Ret As Integer
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = 0 'por defeito

            If regKey IsNot Nothing Then
                If regKey.GetValue("ini_ModoTVObj") IsNot Nothing AndAlso (CInt(regKey.GetValue("ini_ModoTVObj")) >= 0 And CInt(regKey.GetValue("ini_ModoTVObj")) <= 3) Then Ret = regKey.GetValue("ini_ModoTVObj")
            End If

            Return Ret

        End Get
        Set(ByVal Value As Integer)
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_ModoTVObj", If(Value >= 0 And Value <= 3, Value, 0))
        End Set


    End Property

    ''' <summary>
    ''' Last module opened, restored at start-up. TiposModulo names the valid numbers.
    ''' </summary>
    Public Property Modulo() As Integer    'Obter / Modificar o modulo 0-Objectos 1-Artigos 4-Calendario 5-Requisições 6-Encomendas 8-Trabalhos
        Get
            Dim Ret As Integer
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = 0 'Não existindo qualquer chave A chave por defeito é o modulo 0
            If regKey IsNot Nothing Then
                If regKey.GetValue("ini_UltModulo") IsNot Nothing AndAlso (CInt(regKey.GetValue("ini_UltModulo")) >= 0 And CInt(regKey.GetValue("ini_UltModulo")) <= 8) Then
                    Ret = regKey.GetValue("ini_UltModulo")
                    ' A stored 2 is folded into 0, and TiposModulo has no member 2. Worked cases:
                    ' 2 gives 0, 9 gives 0 through the range check, and 8 gives 8.
                    If Ret = 2 Then Ret = 0
                End If
            End If
            Return Ret
        End Get
        Set(ByVal Value As Integer)
            ' The write accepts 0..8, including 2. The getter then turns a stored 2 into 0.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_UltModulo", If(Value >= 0 And Value <= 8, Value, 0))
        End Set
    End Property

    ''' <summary>
    ''' Devolve o nome do módulo utilizado. Délefault é o Ponto
    ''' </summary>
    ''' <value></value>
    ''' <returns>Valores podem ser Ponto ou Trabalhos</returns>
    ''' <remarks></remarks>
    Public Property ModuloGesMaobra() As String
        Get
            ' The working mode for the labour-management module is kept in the GesMaobra subkey as
            ' a single letter.
            Dim strRtn As String
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal & "\GesMaobra", False)
            strRtn = "Ponto"
            If regKey IsNot Nothing AndAlso regKey.GetValue("ini_UltModulo") IsNot Nothing Then
                ' The comparison ignores case, so "p" and "P" both mean Ponto. Any other letter,
                ' or no value at all, keeps Ponto.
                If regKey.GetValue("ini_UltModulo").ToString.ToUpper = "P" Then
                    strRtn = "Ponto"
                ElseIf regKey.GetValue("ini_UltModulo").ToString.ToUpper = "T" Then
                    strRtn = "Trabalhos"
                End If
            End If
            Return strRtn
        End Get
        Set(ByVal Value As String)
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal & "\GesMaobra", True)
            ' Only the two exact names are written; any other Value, including "ponto" in lower
            ' case, leaves the registry unchanged. The GesMaobra subkey must already exist.
            If Value = "Ponto" Then
                regKey.SetValue("ini_UltModulo", "P")
            ElseIf Value = "Trabalhos" Then
                regKey.SetValue("ini_UltModulo", "T")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Code of the currency flagged as global in Moedas. This is separate from UnidadeMonetária,
    ''' which reads Options.
    ''' </summary>
    Public ReadOnly Property MoedaGlobal() As String
        Get
            Dim StrSql As String = String.Empty
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim Rtn As String = String.Empty

            'Consulta da Moeda com Importancia =1 (Global)
            If MotorBD = "JET" Then
                ' The filter literal depends on the engine: JET accepts True, while the SQL query
                ' compares the flag with 1.
                StrSql = "WHERE FlgMoeda_ = True "
            ElseIf MotorBD = "SQL" Then
                StrSql = "WHERE FlgMoeda_ = 1 "
            End If
            ' With any other engine text the WHERE part stays empty, and the first currency by
            ' code is returned without looking at the flag. TOP 1 with ORDER BY keeps the choice
            ' stable when several currencies are flagged.
            StrSql = "SELECT TOP 1 CodMoeda_ FROM Moedas " & StrSql & "ORDER BY CodMoeda_"

            Using ds As DataSet = objFuncoes.BDSelect(StrSql)

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' An empty code is treated like Null and returns an empty string. A
                        ' failure also returns an empty string.
                        If Not ds.Tables(0).Rows(0).IsNull("CodMoeda_") AndAlso ds.Tables(0).Rows(0).Item("CodMoeda_") <> "" Then Rtn = CStr(ds.Tables(0).Rows(0).Item("CodMoeda_"))
                    Catch ex As Exception : Rtn = "" : End Try
                End If

                ds.Clear()
            End Using

            Return Rtn
        End Get
    End Property
    ''' <summary>
    ''' Mostra o Motor BD usado pelo Software
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MotorBD() As String
        Get
            ' Database engine name, either "JET" or "SQL".
            Dim Ret As String
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = String.Empty

            ' Full product codes read ini_MotorBD, which can be Nothing when absent. Express codes
            ' always report "JET", and an unrecognised Produto gives an empty string.
            If Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then
                If regKey IsNot Nothing Then Ret = regKey.GetValue("ini_MotorBD")
            ElseIf Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE" Then
                Ret = "JET"
            End If
            Return Ret
        End Get
        Set(ByVal Value As String)
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True)

            ' Express codes ignore Value and store "JET", keeping the registry consistent with
            ' what the getter reports.
            If Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then
                regKey.SetValue("ini_MotorBD", Value)
            ElseIf Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE" Then
                regKey.SetValue("ini_MotorBD", "JET")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the JET file path or the SQL catalog name, depending on MotorBD.
    ''' </summary>
    Public ReadOnly Property NomeBD() As String
        Get
            Dim Ret As String
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = String.Empty

            If MotorBD = "JET" Then
                ' These are the same registry values Conexão uses. GetValue yields Nothing when
                ' the value is absent, and that is returned.
                Ret = If(regKey IsNot Nothing, regKey.GetValue("ini_basedados"), "")
            ElseIf MotorBD = "SQL" Then
                Ret = If(regKey IsNot Nothing, regKey.GetValue("ini_SqlBasedados"), "")
            End If

            Return Ret
        End Get
    End Property

    ''' <summary>
    ''' Returns the same constant string on every call.
    ''' </summary>
    Public ReadOnly Property CYBEREN() As String
        Get
            Return "Dc9GAZSvFsEFbVz4yjJ+8Q=="
        End Get
    End Property

    Public ReadOnly Property NomeDias() As List(Of String)
        Get
            Dim objFuncoes As New Functions() With {.Produto = Produto}
            ' Seven day names, fetched through LoadString keys F1859 to F1865 in that order, on a
            ' Functions instance set to this Produto.
            Return New List(Of String) From {objFuncoes.LoadString("F1859"),
                              objFuncoes.LoadString("F1860"),
                              objFuncoes.LoadString("F1861"),
                              objFuncoes.LoadString("F1862"),
                              objFuncoes.LoadString("F1863"),
                              objFuncoes.LoadString("F1864"),
                              objFuncoes.LoadString("F1865")}
        End Get
    End Property

    ''' <summary>
    ''' Devolve o Nome da Empresa utilizadora do Sistema. Definida na Tabela Opções
    ''' </summary>
    ''' <value></value>
    ''' <returns>Nome da Empresa. Númerico alfabético até 100 caracteres</returns>
    ''' <remarks>1ª Licença definida no Código. Versão Completa fica vazio. Para Versão Completa coloca o nome da Empresa.</remarks>
    Public ReadOnly Property NomeEmpresa() As String
        Get
            ' Licensed company name, read from a product-specific Options column.
            Dim SQL As String = String.Empty
            Dim Rtn As String
            Dim objFuncoes As New Functions() With {.Produto = Produto}
            Dim Empresa As String = ""


            ' Each product code selects its own column, aliased to Empresa so the reading code
            ' below is shared. An unrecognised Produto leaves the query text empty.
            If Produto = "AWW" Then
                SQL = "SELECT CodEmpAww AS Empresa FROM Options"

            ElseIf Produto = "AWWE" Then
                SQL = "SELECT CodEmpAwe AS Empresa FROM Options"

            ElseIf Produto = "IWW" Then
                SQL = "SELECT CodEmpMww AS Empresa FROM Options"

            ElseIf Produto = "IWWE" Then
                SQL = "SELECT CodEmpIwe AS Empresa FROM Options"

            ElseIf Produto = "MWW" Then
                SQL = "SELECT CodEmpIww AS Empresa FROM Options"

            ElseIf Produto = "MWWE" Then
                SQL = "SELECT CodEmpMwe AS Empresa FROM Options"
            End If

            Using ds As DataSet = objFuncoes.BDSelect(SQL)

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' The stored text is passed through Desencriptar before use. A failure
                        ' leaves Empresa empty.
                        If Not ds.Tables(0).Rows(0).IsNull("Empresa") Then Empresa = objFuncoes.Desencriptar(ds.Tables(0).Rows(0).Item("Empresa"))
                    Catch ex As Exception
                    End Try
                End If

                ds.Clear()
            End Using

            Rtn = Empresa

            ' A blank result, or one equal to the fixed code compared here, is replaced by the
            ' text LoadString returns for F1426.
            If Rtn = "" Or Rtn = "SCMGDEMO" Then
                Rtn = objFuncoes.LoadString("F1426")
            End If

            Return Rtn
        End Get
    End Property

    Public ReadOnly Property NomeMeses() As List(Of String)
        Get
            Dim objFuncoes As New Functions() With {.Produto = Produto}

            ' Twelve month names, fetched through LoadString keys F1842 to F1853 in order.
            Return New List(Of String) From {objFuncoes.LoadString("F1842"),
                              objFuncoes.LoadString("F1843"),
                              objFuncoes.LoadString("F1844"),
                              objFuncoes.LoadString("F1845"),
                              objFuncoes.LoadString("F1846"),
                              objFuncoes.LoadString("F1847"),
                              objFuncoes.LoadString("F1848"),
                              objFuncoes.LoadString("F1849"),
                              objFuncoes.LoadString("F1850"),
                              objFuncoes.LoadString("F1851"),
                              objFuncoes.LoadString("F1852"),
                              objFuncoes.LoadString("F1853")}
        End Get
    End Property

    ''' <summary>
    ''' SQL server name. It is the same ini_Servidor value that Conexão uses for Data Source.
    ''' </summary>
    Public Property NomeServer() As String
        Get
            Dim Ret As String

            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)

            ' Returns an empty string when the key or value is missing.
            Ret = If(regKey IsNot Nothing AndAlso regKey.GetValue("ini_Servidor") IsNot Nothing, regKey.GetValue("ini_Servidor"), "")

            Return Ret
        End Get
        Set(ByVal Value As String)
            ' The value is trimmed before storing, so stray spaces never reach the connection
            ' string.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_Servidor", Value.Trim)
        End Set
    End Property

    ''' <summary>
    ''' Object parameters: two user codes plus criticality and calibration labels.
    ''' </summary>
    Public ReadOnly Property ObjectosParam() As ObjectosParam
        Get
            Dim objFuncoes As New Functions() With {.Produto = Produto}
            Dim SQL As String = String.Empty
            Dim objObjParam As New ObjectosParam

            SQL = "SELECT CodUsr01_, CodUsr02_, CriObj01, CriObj02, CriObj03, CriObj04, QldObj01, QldObj02, QldObj03, QldObj04 FROM Options"

            Using ds As DataSet = objFuncoes.BDSelect(SQL)

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        With ds.Tables(0).Rows(0)
                            ' The user code fields keep an empty string when Null.
                            objObjParam.CodObjecto01 = If(Not .IsNull("CodUsr01_"), .Item("CodUsr01_"), "")
                            objObjParam.CodObjecto02 = If(Not .IsNull("CodUsr02_"), .Item("CodUsr02_"), "")

                            ' Criticality labels fall back to LoadString texts when the column is
                            ' Null or empty. An empty string counts as unset here, unlike the code
                            ' fields above.
                            objObjParam.Criticidade01 = If(Not .IsNull("CriObj01") AndAlso .Item("CriObj01") <> "", .Item("CriObj01"), objFuncoes.LoadString("F2522"))
                            objObjParam.Criticidade02 = If(Not .IsNull("CriObj02") AndAlso .Item("CriObj02") <> "", .Item("CriObj02"), objFuncoes.LoadString("F2523"))
                            objObjParam.Criticidade03 = If(Not .IsNull("CriObj03") AndAlso .Item("CriObj03") <> "", .Item("CriObj03"), objFuncoes.LoadString("F1653"))
                            objObjParam.Criticidade04 = If(Not .IsNull("CriObj04") AndAlso .Item("CriObj04") <> "", .Item("CriObj04"), objFuncoes.LoadString("F2524"))

                            ' Calibration labels follow the same rule and use the same columns and
                            ' fallback keys as OTParam.Calibracao01 to 04.
                            objObjParam.Calibracao01 = If(Not .IsNull("QldObj01") AndAlso .Item("QldObj01") <> "", .Item("QldObj01"), objFuncoes.LoadString("F0612"))
                            objObjParam.Calibracao02 = If(Not .IsNull("QldObj02") AndAlso .Item("QldObj02") <> "", .Item("QldObj02"), objFuncoes.LoadString("F0613"))
                            objObjParam.Calibracao03 = If(Not .IsNull("QldObj03") AndAlso .Item("QldObj03") <> "", .Item("QldObj03"), objFuncoes.LoadString("F0614"))
                            objObjParam.Calibracao04 = If(Not .IsNull("QldObj04") AndAlso .Item("QldObj04") <> "", .Item("QldObj04"), objFuncoes.LoadString("F0615"))

                        End With

                    Catch ex As Exception
                    End Try
                End If

                ds.Clear()
            End Using

            Return objObjParam
        End Get
    End Property

    ''' <summary>
    ''' Work-order alarm thresholds for yellow and orange.
    ''' </summary>
    Public ReadOnly Property OTAlarmes As OTAlarme
        Get
            Dim objOTAlarmes As New OTAlarme
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto

            Using ds As DataSet = objFuncoes.BDSelect("SELECT NroDiaAlm, FlgDiaAlm, PctDiaAlm, NroDiaLrj, FlgDiaLrj, PctDiaLrj FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        With ds.Tables(0).Rows(0)
                            ' Non-systematic work orders use day counts, each defaulting to 30
                            ' when Null.
                            objOTAlarmes.OTNaoSistematicasAmarelo = If(Not .IsNull("NroDiaAlm"), .Item("NroDiaAlm"), 30)
                            objOTAlarmes.OTNaoSistematicasLaranja = If(Not .IsNull("NroDiaLrj"), .Item("NroDiaLrj"), 30)

                            ' A True flag means the threshold is in days; False or Null means
                            ' percentage. For example, FlgDiaAlm True with PctDiaAlm 15 reads as
                            ' 15 days, and FlgDiaAlm False reads as 15 percent.
                            objOTAlarmes.OTSistematicasUNAmarelo = If(Not .IsNull("FlgDiaAlm") AndAlso CBool(.Item("FlgDiaAlm")), OTAlarme.UN.Dias, OTAlarme.UN.Percentagem)
                            objOTAlarmes.OTSistematicasUNLaranja = If(Not .IsNull("FlgDiaLrj") AndAlso CBool(.Item("FlgDiaLrj")), OTAlarme.UN.Dias, OTAlarme.UN.Percentagem)
                            ' Systematic thresholds default to 30, whichever unit is selected.
                            objOTAlarmes.OTSistematicasAmarelo = If(Not .IsNull("PctDiaAlm"), .Item("PctDiaAlm"), 30)
                            objOTAlarmes.OTSistematicasLaranja = If(Not .IsNull("PctDiaLrj"), .Item("PctDiaLrj"), 30)

                        End With

                    Catch ex As Exception
                    End Try
                End If

                ds.Clear()
            End Using

            Return objOTAlarmes
        End Get
    End Property

    Public ReadOnly Property OTDataRegistos As Integer
        Get
            'se 0 - Regista apenas a data de entrada do pedido
            'se 1 - Data da Pregunta do Cliente, número de dias e data entrada
            Dim objFuncoes As New Functions
            ' Only two modes exist, and the existing notes describe them.
            objFuncoes.Produto = Produto
            Dim Rtn As Integer = 0

            Using ds As DataSet = objFuncoes.BDSelect("SELECT FlgDatReg FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' Only 0 or 1 is accepted. A stored 2, a Null value or non-numeric text
                        ' leaves 0.
                        If Not ds.Tables(0).Rows(0).IsNull("FlgDatReg") AndAlso (CInt(ds.Tables(0).Rows(0).Item("FlgDatReg")) >= 0 And CInt(ds.Tables(0).Rows(0).Item("FlgDatReg")) <= 1) Then
                            Rtn = CInt(ds.Tables(0).Rows(0).Item("FlgDatReg"))
                        End If
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return Rtn
        End Get

    End Property

    ''' <summary>
    ''' Automatic work-order closing in the labour module. It defaults to True when nothing is
    ''' stored.
    ''' </summary>
    Public Property OTEncerrar() As Boolean                                 'Obter / Modificar o Encerramento Automático de OT no modulo Ges/Mão Obra
        Get
            Dim Ret As Boolean
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = True
            ' Once a value exists, only 1 gives True, so a stored 0 or 2 gives False.
            If regKey IsNot Nothing AndAlso regKey.GetValue("ini_otenc") IsNot Nothing Then Ret = If(regKey.GetValue("ini_otenc") = 1, True, False)
            Return Ret
        End Get
        Set(ByVal Value As Boolean)                 'Escrever em REGISTO 0 = FALSO 1 = VERDADEIRO
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_otenc", If(Value, 1, 0))
        End Set
    End Property

    ''' <summary>
    ''' Unavailability check. It defaults to True.
    ''' </summary>
    Public Property OTIndisponibilidades() As Boolean                           'Obter / Modificar a Verificação do Estado de um objecto ver OT Existentes...
        Get
            Dim Ret As Boolean
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = True
            If regKey IsNot Nothing AndAlso regKey.GetValue("ini_indisp") IsNot Nothing Then
                Ret = If(regKey.GetValue("ini_indisp") = 1, True, False)
                ' The key is closed only on this branch, after the value has been read.
                regKey.Close()
            End If
            Return Ret
        End Get
        Set(ByVal Value As Boolean)                 'Escrever em REGISTO 0 = FALSO 1 = VERDADEIRO
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_indisp", If(Value, 1, 0))
        End Set
    End Property

    ''' <summary>
    ''' Grouping mode for the work-order list, 0..11.
    ''' </summary>
    Public Property OTModoAgrupar() As Integer                      'Obter / Modificar o modo, como deve ser agrupado no modulo de ordens de trabalho
        Get

            Dim Ret As Integer
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = 0 'Não existindo qualquer chave ou o valor daí resultante for menor que ZERO ou maior que 11 
            'a chave por defeito é ZERO

            If regKey IsNot Nothing Then
                ' A value outside 0..11 keeps 0. The comparison is late-bound on the registry
                ' object, so non-numeric text throws to the caller.
                If regKey.GetValue("ini_GrpOT") IsNot Nothing AndAlso (regKey.GetValue("ini_GrpOT") >= 0 And regKey.GetValue("ini_GrpOT") <= 11) Then
                    Ret = regKey.GetValue("ini_GrpOT")
                End If
            End If

            Return Ret

        End Get
        Set(ByVal Value As Integer)
            ' Out-of-range input is stored as 0.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_GrpOT", If(Value >= 0 And Value <= 11, Value, 0))
        End Set
    End Property


    ''' <summary>
    ''' Work-order parameters, built from one Options query plus two WebOpcoes entries.
    ''' </summary>
    Public ReadOnly Property OTParam() As OTParam
        Get
            Dim objFuncoes As New Functions() With {.Produto = Produto}
            Dim rtn As String = String.Empty
            Dim rowsArray As DataRow()
            Dim objOTParam As New OTParam

            ' Every column must exist in Options. IsNull on a missing name throws, and the shared
            ' Catch would leave that field and all later ones at OTParam's initial values.
            rtn = "SELECT FunCnrSis, FlgOrdClb, CodTipClb, OtsUsr01_, AgrOts01_, FlgOts01_, OtsUsr02_, AgrOts02_, FlgEmiClb, FlgDatEmi, FlgDatEnc, FlgOts02_, ObgOrdClb, ObgEspCld, FlgOrdFun, ObgOrgao, ObgSintom, ObgCausa_, ObgObsClb, ObgRegMao, CriClb01, CriClb02, CriClb03, CriClb04, QldObj01, QldObj02, QldObj03, QldObj04, FlgRegFim, FlgSugFim, FlgRepro_, DscOrdClb, ConOrdClb, NroOrdClb FROM Options"

            Using ds As DataSet = objFuncoes.BDSelect(rtn)

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        With ds.Tables(0).Rows(0)
                            ' AssumirResponsavel and BloquearNumero default to True when Null, and
                            ' PrefixoOT defaults to False.
                            objOTParam.AssumirResponsavel = If(Not .IsNull("FunCnrSis"), .Item("FunCnrSis"), True)
                            objOTParam.BloquearNumero = If(Not .IsNull("FlgOrdClb"), .Item("FlgOrdClb"), True)
                            objOTParam.PrefixoOT = If(Not .IsNull("CodTipClb"), .Item("CodTipClb"), False)

                            'OPT 01
                            objOTParam.CodOT01 = If(Not .IsNull("OtsUsr01_"), .Item("OtsUsr01_"), "")
                            ' The optional fields follow the same Null → False / "" pattern as the
                            ' order parameters.
                            objOTParam.CodOT01Obrigatorio = If(Not .IsNull("FlgOts01_"), .Item("FlgOts01_"), False)
                            objOTParam.CodOT01AgregarValores = If(Not .IsNull("AgrOts01_"), .Item("AgrOts01_"), False)

                            'OPT 02
                            objOTParam.CodOT02 = If(Not .IsNull("OtsUsr02_"), .Item("OtsUsr02_"), "")
                            objOTParam.CodOT02Obrigatorio = If(Not .IsNull("FlgOts02_"), .Item("FlgOts02_"), False)
                            objOTParam.CodOT02AgregarValores = If(Not .IsNull("AgrOts02_"), .Item("AgrOts02_"), False)

                            ' DataEmissao is assigned only for 0 or 1. Any other value leaves
                            ' OTParam's initial value.
                            If Not .IsNull("FlgEmiClb") AndAlso (CInt(.Item("FlgEmiClb")) >= 0 And CInt(.Item("FlgEmiClb")) <= 1) Then
                                objOTParam.DataEmissao = .Item("FlgEmiClb")
                            End If
                            ' DataEmissaoAlterada defaults to True and DataEncerramento to False.
                            objOTParam.DataEmissaoAlterada = If(Not .IsNull("FlgDatEmi"), .Item("FlgDatEmi"), True)
                            objOTParam.DataEncerramento = If(Not .IsNull("FlgDatEnc"), .Item("FlgDatEnc"), False)

                            ' DestinoObrigatorio is assigned only for 0..2. Outside that range it
                            ' keeps its initial value.
                            If Not .IsNull("ObgOrdClb") AndAlso CInt(.Item("ObgOrdClb")) >= 0 AndAlso CInt(.Item("ObgOrdClb")) <= 2 Then
                                objOTParam.DestinoObrigatorio = .Item("ObgOrdClb")
                            End If

                            ' Each "mandatory field" flag defaults to False when Null.
                            objOTParam.EspecialidadeObrigatoria = If(Not .IsNull("ObgEspCld"), .Item("ObgEspCld"), False)
                            objOTParam.ResponsavelObrigatorio = If(Not .IsNull("FlgOrdFun"), .Item("FlgOrdFun"), False)
                            objOTParam.OrgaoObrigatorio = If(Not .IsNull("ObgOrgao"), .Item("ObgOrgao"), False)
                            objOTParam.SintomaObrigatorio = If(Not .IsNull("ObgSintom"), .Item("ObgSintom"), False)
                            objOTParam.CausaObrigatoria = If(Not .IsNull("ObgCausa_"), .Item("ObgCausa_"), False)
                            objOTParam.TarefaRealizadaObrigatoria = If(Not .IsNull("ObgObsClb"), .Item("ObgObsClb"), False)
                            objOTParam.RegMaoObraObrigatorio = If(Not .IsNull("ObgRegMao"), .Item("ObgRegMao"), False)

                            ' Urgency labels fall back to LoadString texts when Null or empty.
                            objOTParam.GrauUrgencia01 = If(Not .IsNull("CriClb01") AndAlso .Item("CriClb01") <> "", .Item("CriClb01"), objFuncoes.LoadString("F2523"))
                            objOTParam.GrauUrgencia02 = If(Not .IsNull("CriClb02") AndAlso .Item("CriClb02") <> "", .Item("CriClb02"), objFuncoes.LoadString("F3085"))
                            objOTParam.GrauUrgencia03 = If(Not .IsNull("CriClb03") AndAlso .Item("CriClb03") <> "", .Item("CriClb03"), objFuncoes.LoadString("F3086"))
                            objOTParam.GrauUrgencia04 = If(Not .IsNull("CriClb04") AndAlso .Item("CriClb04") <> "", .Item("CriClb04"), objFuncoes.LoadString("F1653"))

                            ' Calibration labels use the same columns and fallback keys as
                            ' ObjectosParam.
                            objOTParam.Calibracao01 = If(Not .IsNull("QldObj01") AndAlso .Item("QldObj01") <> "", .Item("QldObj01"), objFuncoes.LoadString("F0612"))
                            objOTParam.Calibracao02 = If(Not .IsNull("QldObj02") AndAlso .Item("QldObj02") <> "", .Item("QldObj02"), objFuncoes.LoadString("F0613"))
                            objOTParam.Calibracao03 = If(Not .IsNull("QldObj03") AndAlso .Item("QldObj03") <> "", .Item("QldObj03"), objFuncoes.LoadString("F0614"))
                            objOTParam.Calibracao04 = If(Not .IsNull("QldObj04") AndAlso .Item("QldObj04") <> "", .Item("QldObj04"), objFuncoes.LoadString("F0615"))

                            'Registo Final
                            objOTParam.RegFuncionamento = If(Not .IsNull("FlgRegFim"), CBool(.Item("FlgRegFim")), True)
                            ' Both Null and True give True, so only a stored False turns the
                            ' suggestion off.
                            objOTParam.RegFuncionamentoSug = If(.IsNull("FlgSugFim") OrElse CBool(.Item("FlgSugFim")), True, False)

                            objOTParam.MotReprogramacao = If(Not .IsNull("FlgRepro_"), .Item("FlgRepro_"), False)

                            'Titulo
                            objOTParam.TituloOT = If(Not .IsNull("DscOrdClb"), .Item("DscOrdClb"), False)

                            'Concluir Automaticamente OT pendentes
                            objOTParam.EncerrarAuto = Not .IsNull("ConOrdClb") AndAlso CBool(.Item("ConOrdClb"))
                            ' EncerrarAuto needs a non-Null True. The day count defaults to 30
                            ' when Null.
                            objOTParam.EncerrarAutoDias = If(Not .IsNull("NroOrdClb"), .Item("NroOrdClb"), 30)
                        End With
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            ' WebOpcoes is a name/value table. Each option is found with DataTable.Select on
            ' NomeOpcao, and only the first match is used.
            Using ds As DataSet = objFuncoes.BDSelect("SELECT NomeOpcao, ValorOpca FROM WebOpcoes")
                If ds.Tables.Count <> 0 Then
                    Try
                        rowsArray = ds.Tables(0).Select("NomeOpcao = 'OT-EXECUTAR'")
                        ' Only the text "TRUE", in any case, counts. A missing row, Null, "yes" or
                        ' "1" all give False. The second option uses the same rule.
                        objOTParam.EstadoExecutar = If(rowsArray.Length <> 0 AndAlso Not rowsArray(0).IsNull("ValorOpca") AndAlso rowsArray(0).Item("ValorOpca").ToString.ToUpper = "TRUE", True, False)

                        rowsArray = ds.Tables(0).Select("NomeOpcao = 'OT-APROVAR'")
                        objOTParam.EstadoAprovar = If(rowsArray.Length <> 0 AndAlso Not rowsArray(0).IsNull("ValorOpca") AndAlso rowsArray(0).Item("ValorOpca").ToString.ToUpper = "TRUE", True, False)

                    Catch ex As Exception
                    End Try
                End If

                ds.Clear()
            End Using

            Return objOTParam

        End Get


    End Property

    ''' <summary>
    ''' Reads the same CodTipClb column that OTParam exposes as PrefixoOT.
    ''' </summary>
    Public ReadOnly Property OTPrefixo() As Boolean                     'Obter / Modificar a tabela OTPrefixo

        Get
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim rtn As Boolean = False

            Using ds As DataSet = objFuncoes.BDSelect("SELECT CodTipClb FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not ds.Tables(0).Rows(0).IsNull("CodTipClb") Then
                            ' Null, no row or a failed conversion all leave False.
                            rtn = CBool(ds.Tables(0).Rows(0).Item("CodTipClb"))
                        End If
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return rtn

        End Get
    End Property

    ''' <summary>
    ''' Labour-hours registration mode. It defaults to True when nothing is stored.
    ''' </summary>
    Public Property OTRegistosMaoObra() As Boolean                          'Obter / Modificar o registo de horas via Ponto/Registo Normal
        Get
            Dim Ret As Boolean
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = True
            ' Only a stored 1 gives True once a value exists.
            If regKey IsNot Nothing AndAlso regKey.GetValue("ini_RegMao") IsNot Nothing Then Ret = If(regKey.GetValue("ini_RegMao") = 1, True, False)
            Return Ret
        End Get
        Set(ByVal Value As Boolean)                 'Escrever em REGISTO 0 = FALSO 1 = VERDADEIRO
            ' True is written as 1 and False as 0.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_RegMao", If(Value, 1, 0))
        End Set
    End Property

    ''' <summary>
    ''' Mostra o ultimo registo de manutenção programada para cada objecto Pendente
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property OTRegProgramadoListagem() As Boolean


        Get
            ' Reads FlgRegPro. False is returned unless it holds a non-Null True.
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim RetBoo As Boolean = False

            Using ds As DataSet = objFuncoes.BDSelect("SELECT FlgRegPro FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not ds.Tables(0).Rows(0).IsNull("FlgRegPro") Then
                            RetBoo = CBool(ds.Tables(0).Rows(0).Item("FlgRegPro"))
                        End If
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return RetBoo


        End Get

    End Property

    ''' <summary>
    ''' Parametro de Tempos Padrão para as OT. Utilizado em Administração, Sistema, OT, Lista Tempos
    ''' </summary>
    ''' <value>Retorna uma Lista sendo que as chaves são os tempos Padrão</value>
    ''' <returns>Lista com as Escalas por Chave</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property OTTempos As OTTempos
        Get
            ' Standard times per urgency level.
            Dim objFuncoes As New Functions : objFuncoes.Produto = Produto
            Dim objTempoPadraoOT As New OTTempos

            Using ds As DataSet = objFuncoes.BDSelect("SELECT NroHorOt1, NroHorOt2, NroHorOt3, NroHorOt4 FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' Each of the four hour counts defaults to 0 when Null. Columns 1 to 4 map
                        ' to Critico, Prioritario, Urgente and Normal in that order.
                        objTempoPadraoOT.Critico = If(Not ds.Tables(0).Rows(0).IsNull("NroHorOt1"), ds.Tables(0).Rows(0).Item("NroHorOt1"), 0)
                        objTempoPadraoOT.Prioritario = If(Not ds.Tables(0).Rows(0).IsNull("NroHorOt2"), ds.Tables(0).Rows(0).Item("NroHorOt2"), 0)
                        objTempoPadraoOT.Urgente = If(Not ds.Tables(0).Rows(0).IsNull("NroHorOt3"), ds.Tables(0).Rows(0).Item("NroHorOt3"), 0)
                        objTempoPadraoOT.Normal = If(Not ds.Tables(0).Rows(0).IsNull("NroHorOt4"), ds.Tables(0).Rows(0).Item("NroHorOt4"), 0)
                    Catch ex As Exception
                    End Try
                End If

                ds.Clear()
            End Using

            Return objTempoPadraoOT
        End Get
    End Property


    ''' <summary>
    ''' Ativação para Notificação de Pedidos de Compra em Devido Temp Esgotado. 
    ''' (Mostra alerta quando iniciar o modulo que existem pedidos que nao oram atendidos no prazo definido)
    ''' </summary>
    ''' <remarks>True Mostra Pedidos Atrasados. False - Esconde</remarks>
    Public Property PedidosCmpAlerta As Boolean
        Get
            Dim Ret As Boolean
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)

            If (Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW") Then
                ' For full products the alert is on unless a value is present and equals 0. Worked
                ' cases: missing gives True, 1 gives True, 7 gives True, 0 gives False. Express
                ' codes always get False, whatever is stored.
                Ret = If(regKey IsNot Nothing AndAlso regKey.GetValue("ini_NotPedCmp") IsNot Nothing AndAlso CInt(regKey.GetValue("ini_NotPedCmp")) = 0, False, True) 'Foi definido Zero logo resultado é Falso
            Else
                Ret = False
            End If

            Return Ret
        End Get
        Set(ByVal Value As Boolean)
            ' Writes for every product, although the getter ignores the value for express codes.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_NotPedCmp", If(Value, 1, 0))
        End Set
    End Property

    ''' <summary>
    ''' Mostra uma Legenda com o funcionamento de Pedidos de Compra, caso esteja activo o Alerta
    ''' </summary>
    ''' <remarks>Será sempre Verdadeiro em Registo</remarks>
    Public Property PedidosCmpLegenda As Boolean
        Get
            'Apresenta Legenda sempre. 
            'No entanto se existir uma chave de sistema com valor diferente tem prioridade
            Dim Ret As Boolean
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = True
            ' Once a value exists, only 1 gives True, so 0 or 2 give False. Non-numeric text makes
            ' CInt throw to the caller.
            If regKey IsNot Nothing AndAlso regKey.GetValue("ini_LegPedCmp") IsNot Nothing Then Ret = If(CInt(regKey.GetValue("ini_LegPedCmp")) = 1, True, False)

            Return Ret
        End Get
        Set(ByVal Value As Boolean)
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_LegPedCmp", If(Value, 1, 0))
        End Set
    End Property

    ''' <summary>
    ''' Purchase-request parameters.
    ''' </summary>
    Public ReadOnly Property PedidosCmpParam() As PedidosCmpParam
        Get
            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto
            Dim objPedidosParam As New PedidosCmpParam()

            Using ds As DataSet = objFuncoes.BDSelect("SELECT AprPedCmp, ConPedCmp, NroPedCmp, ObsOutPedCmp FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        With ds.Tables(0).Rows(0)
                            ' Approval defaults to False and conclusion to True when the columns
                            ' are Null. Days default to 30, and the observations flag to False.
                            objPedidosParam.PedAprovar = If(Not .IsNull("AprPedCmp"), .Item("AprPedCmp"), False)
                            objPedidosParam.PedConcluir = If(Not .IsNull("ConPedCmp"), .Item("ConPedCmp"), True)
                            objPedidosParam.PedDiasConcluir = If(Not .IsNull("NroPedCmp"), .Item("NroPedCmp"), 30)
                            objPedidosParam.PedObsOutros = If(Not .IsNull("ObsOutPedCmp"), .Item("ObsOutPedCmp"), False)
                        End With
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return objPedidosParam

        End Get
    End Property

    Public ReadOnly Property PedidosManParam() As PedidosManParam

        Get
            ' Maintenance-request parameters from one Options query.
            Dim objFuncoes As New Functions() With {.Produto = Produto}
            Dim objPedidosParam As New PedidosManParam()

            Dim SQL As String = "SELECT AprPedMan, FunAprPed, ClbPedMan, VerTrfClb, FunClbPed, ConPedMan, DatAltPed, NowPedMan, NroConPed, GraSatPed, ConNewPed, NroHorEme, NroHorUrg, NroHorNor, CriPts01, CriPts02, CriPts03, CriPts04, ObgPedTrb, SolPedMan, DscPedTrb, PedManUsr01, PedManUsr01Obg, PedManUsr01Agr, PedManUsr01Sel, PedManUsr02, PedManUsr02Obg, PedManUsr02Agr, PedManUsr02Sel, CriObj01, CriObj02, CriObj03, CriObj04 FROM Options"

            Using ds As DataSet = objFuncoes.BDSelect(SQL)

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        With ds.Tables(0).Rows(0)
                            ' The approval mode is decided in order. AprPedMan True wins, then
                            ' FunAprPed True, otherwise QuemAtende. With both flags True the
                            ' result is Automaticamente; with both Null or False it is QuemAtende.
                            If Not .IsNull("AprPedMan") AndAlso CBool(.Item("AprPedMan")) Then
                                objPedidosParam.AprovacaoPedidos = PedidosManParam.PedidosManAprovar.Automaticamente
                            ElseIf Not .IsNull("FunAprPed") AndAlso CBool(.Item("FunAprPed")) Then
                                objPedidosParam.AprovacaoPedidos = PedidosManParam.PedidosManAprovar.QuemPede
                            Else
                                objPedidosParam.AprovacaoPedidos = PedidosManParam.PedidosManAprovar.QuemAtende
                            End If
                            ' These flags default to False when Null.
                            objPedidosParam.PedidosSemOT = If(Not .IsNull("ClbPedMan"), .Item("ClbPedMan"), False)
                            objPedidosParam.VerificarOT = If(Not .IsNull("VerTrfClb"), .Item("VerTrfClb"), False)
                            objPedidosParam.VerInfoOT = If(Not .IsNull("FunClbPed"), .Item("FunClbPed"), False)
                            ' ConclusaoPedidos and DataPedAlterada default to True, DataActual to
                            ' False, and the conclusion days to 30.
                            objPedidosParam.ConclusaoPedidos = If(Not .IsNull("ConPedMan"), .Item("ConPedMan"), True)
                            objPedidosParam.DataPedAlterada = If(Not .IsNull("DatAltPed"), .Item("DatAltPed"), True)
                            objPedidosParam.DataActual = If(Not .IsNull("NowPedMan"), .Item("NowPedMan"), False)
                            objPedidosParam.DiasConclusao = If(Not .IsNull("NroConPed"), .Item("NroConPed"), 30)
                            objPedidosParam.GrauSatisfacao = If(Not .IsNull("GraSatPed"), .Item("GraSatPed"), False)
                            objPedidosParam.ObrigaConcluir = If(Not .IsNull("ConNewPed"), .Item("ConNewPed"), False)
                            ' Response hours default to 4 for emergent, 12 for urgent and 24 for
                            ' normal requests.
                            objPedidosParam.PedidosEmergentes = If(Not .IsNull("NroHorEme"), .Item("NroHorEme"), 4)
                            objPedidosParam.PedidosUrgentes = If(Not .IsNull("NroHorUrg"), .Item("NroHorUrg"), 12)
                            objPedidosParam.PedidosNormais = If(Not .IsNull("NroHorNor"), .Item("NroHorNor"), 24)

                            ' Urgency labels fall back to LoadString texts F1651, F1652, F1653 and
                            ' F1667 when Null or empty.
                            objPedidosParam.GrauUrgencia01 = If(Not .IsNull("CriPts01") AndAlso .Item("CriPts01") <> "", .Item("CriPts01"), objFuncoes.LoadString("F1651"))
                            objPedidosParam.GrauUrgencia02 = If(Not .IsNull("CriPts02") AndAlso .Item("CriPts02") <> "", .Item("CriPts02"), objFuncoes.LoadString("F1652"))
                            objPedidosParam.GrauUrgencia03 = If(Not .IsNull("CriPts03") AndAlso .Item("CriPts03") <> "", .Item("CriPts03"), objFuncoes.LoadString("F1653"))
                            objPedidosParam.GrauUrgencia04 = If(Not .IsNull("CriPts04") AndAlso .Item("CriPts04") <> "", .Item("CriPts04"), objFuncoes.LoadString("F1667"))

                            ' CampoObrigatorio is assigned only for 0..2. Other values leave it at
                            ' its initial value.
                            If Not .IsNull("ObgPedTrb") AndAlso (CInt(.Item("ObgPedTrb")) >= 0 And CInt(.Item("ObgPedTrb")) <= 2) Then
                                objPedidosParam.CampoObrigatorio = .Item("ObgPedTrb")
                            End If

                            objPedidosParam.SolicitanteObrigatorio = If(Not .IsNull("SolPedMan"), .Item("SolPedMan"), False)
                            objPedidosParam.TituloPedido = If(Not .IsNull("DscPedTrb"), .Item("DscPedTrb"), False)

                            'Utilizador 1
                            objPedidosParam.CodUtilizador01 = If(Not .IsNull("PedManUsr01"), .Item("PedManUsr01"), "")
                            objPedidosParam.CodUtilizador01AgregarValores = If(Not .IsNull("PedManUsr01Agr"), .Item("PedManUsr01Agr"), False)
                            objPedidosParam.CodUtilizador01AgregarValoresSel = If(Not .IsNull("PedManUsr01Sel"), .Item("PedManUsr01Sel"), False)
                            objPedidosParam.CodUtilizador01Obrigatorio = If(Not .IsNull("PedManUsr01Obg"), .Item("PedManUsr01Obg"), False)

                            'Utilizador 2
                            objPedidosParam.CodUtilizador02 = If(Not .IsNull("PedManUsr02"), .Item("PedManUsr02"), "")
                            objPedidosParam.CodUtilizador02AgregarValores = If(Not .IsNull("PedManUsr02Agr"), .Item("PedManUsr02Agr"), False)
                            objPedidosParam.CodUtilizador02AgregarValoresSel = If(Not .IsNull("PedManUsr02Sel"), .Item("PedManUsr02Sel"), False)
                            objPedidosParam.CodUtilizador02Obrigatorio = If(Not .IsNull("PedManUsr02Obg"), .Item("PedManUsr02Obg"), False)

                            'Criticidades dos Objectos
                            objPedidosParam.ObjCriticidade01 = If(Not .IsNull("CriObj01") AndAlso .Item("CriObj01") <> "", .Item("CriObj01"), objFuncoes.LoadString("F2522"))
                            objPedidosParam.ObjCriticidade02 = If(Not .IsNull("CriObj02") AndAlso .Item("CriObj02") <> "", .Item("CriObj02"), objFuncoes.LoadString("F2523"))
                            objPedidosParam.ObjCriticidade03 = If(Not .IsNull("CriObj03") AndAlso .Item("CriObj03") <> "", .Item("CriObj03"), objFuncoes.LoadString("F1653"))
                            objPedidosParam.ObjCriticidade04 = If(Not .IsNull("CriObj04") AndAlso .Item("CriObj04") <> "", .Item("CriObj04"), objFuncoes.LoadString("F2524"))

                        End With

                    Catch ex As Exception
                    End Try
                End If

                ds.Clear()
            End Using

            Return objPedidosParam

        End Get
    End Property

    ''' <summary>
    ''' Window and column settings for the maintenance-request screen, in the subkey
    ''' "\Principal\PedidosMan".
    ''' </summary>
    Public Property PedidosManReg() As PedidosManReg


        Get
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal & "\Principal\PedidosMan", False)
            Dim objReg As New PedidosManReg

            ' The whole read sits in one Try, so a failure partway leaves later fields at
            ' PedidosManReg's initial values. Numeric fields are checked with IsNumeric and a
            ' range before being assigned.
            Try
                If regKey IsNot Nothing Then

                    'Coloca Picture Existencia pedidos em falta
                    If regKey.GetValue("ini_NotPed") IsNot Nothing Then objReg.Alerta = If(regKey.GetValue("ini_NotPed") = 1, True, False)

                    'Entidade
                    If regKey.GetValue("ini_Entidade") IsNot Nothing AndAlso IsNumeric(regKey.GetValue("ini_Entidade")) AndAlso (regKey.GetValue("ini_Entidade") >= 0 And regKey.GetValue("ini_Entidade") <= 3) Then objReg.Entidade = regKey.GetValue("ini_Entidade")

                    'Estado Janela
                    If regKey.GetValue("ini_WinSta") IsNot Nothing Then objReg.EstadoJanela = If(regKey.GetValue("ini_WinSta") = 1, True, False)

                    'Data Conclusão
                    If regKey.GetValue("ini_DataCon") IsNot Nothing Then objReg.DataConclusao = If(regKey.GetValue("ini_DataCon") = 1, True, False)

                    'Pedidos de Manutenção Estado
                    If regKey.GetValue("ini_Estado") IsNot Nothing Then objReg.EstadoPedido = If(regKey.GetValue("ini_Estado") = 1, True, False)

                    'Contacto. Funcionário
                    If regKey.GetValue("ini_Funcionario") IsNot Nothing AndAlso IsNumeric(regKey.GetValue("ini_Funcionario")) AndAlso (regKey.GetValue("ini_Funcionario") >= 1 And regKey.GetValue("ini_Funcionario") <= 3) Then objReg.Funcionario = regKey.GetValue("ini_Funcionario")

                    'Grau de Urgencia
                    If regKey.GetValue("ini_GrauUrg") IsNot Nothing Then objReg.GrauUrgencia = If(regKey.GetValue("ini_GrauUrg") = 1, True, False)

                    'Apresentação do Grupo de Pedidos para chamar pedidos
                    If regKey.GetValue("ini_GrupoPed") IsNot Nothing AndAlso IsNumeric(regKey.GetValue("ini_GrupoPed")) AndAlso (regKey.GetValue("ini_GrupoPed") >= 0 And regKey.GetValue("ini_GrupoPed") <= 12) Then objReg.GrupoPed = regKey.GetValue("ini_GrupoPed")

                    'Estado da Indisponibilidade
                    If regKey.GetValue("ini_Indisp") IsNot Nothing Then objReg.Indisponibilidade = If(regKey.GetValue("ini_Indisp") = 1, True, False)

                    'Apresentação interventor 1
                    If regKey.GetValue("ini_Interventor") IsNot Nothing AndAlso IsNumeric(regKey.GetValue("ini_Interventor")) AndAlso (regKey.GetValue("ini_Interventor") >= 0 And regKey.GetValue("ini_Interventor") <= 3) Then objReg.Funcao = regKey.GetValue("ini_Interventor")

                    'Apresentação interventor 2
                    If regKey.GetValue("ini_Interventor1") IsNot Nothing AndAlso IsNumeric(regKey.GetValue("ini_Interventor1")) AndAlso (regKey.GetValue("ini_Interventor1") >= 0 And regKey.GetValue("ini_Interventor1") <= 3) Then objReg.Interventor = regKey.GetValue("ini_Interventor1")

                    'Coloca Picture Legenda
                    If regKey.GetValue("ini_LegPed") IsNot Nothing Then objReg.Legenda = If(regKey.GetValue("ini_LegPed") = 1, True, False)

                    'Tamanho Janela
                    If regKey.GetValue("ini_WinX") IsNot Nothing AndAlso (regKey.GetValue("ini_WinX") >= 900 And regKey.GetValue("ini_WinX") <= My.Computer.Screen.WorkingArea.Width) Then objReg.Comprimento = regKey.GetValue("ini_WinX")
                    ' The bounds differ from the availability screen: width runs from 900 and
                    ' height from 480, each up to the current working area.
                    If regKey.GetValue("ini_WinY") IsNot Nothing AndAlso (regKey.GetValue("ini_WinY") >= 480 And regKey.GetValue("ini_WinY") <= My.Computer.Screen.WorkingArea.Height) Then objReg.Largura = regKey.GetValue("ini_WinY")

                    'Objecto
                    If regKey.GetValue("ini_Objecto") IsNot Nothing AndAlso IsNumeric(regKey.GetValue("ini_Objecto")) AndAlso (regKey.GetValue("ini_Objecto") >= 0 And regKey.GetValue("ini_Objecto") <= 3) Then objReg.Objecto = regKey.GetValue("ini_Objecto")

                    'Codigo do Objecto com criticiade
                    If regKey.GetValue("ini_ObjectoCri") IsNot Nothing Then objReg.ObjectoCriticidade = If(regKey.GetValue("ini_ObjectoCri") = 1, True, False)

                    'Ordem Trabalho
                    If regKey.GetValue("ini_Ot") IsNot Nothing AndAlso IsNumeric(regKey.GetValue("ini_Ot")) AndAlso (regKey.GetValue("ini_Ot") >= 0 And regKey.GetValue("ini_Ot") <= 3) Then objReg.OT = regKey.GetValue("ini_Ot")

                    'Estado da Data das OT
                    If regKey.GetValue("ini_OtData") IsNot Nothing Then objReg.OTData = If(regKey.GetValue("ini_OtData") = 1, True, False)

                    'Responsável da OT
                    If regKey.GetValue("ini_OtResp") IsNot Nothing AndAlso IsNumeric(regKey.GetValue("ini_OtResp")) AndAlso (regKey.GetValue("ini_OtResp") >= 0 And regKey.GetValue("ini_OtResp") <= 3) Then objReg.OTResponsavel = regKey.GetValue("ini_OtResp")

                End If
            Catch ex As Exception
            End Try

            Return objReg

        End Get
        Set(ByVal Value As PedidosManReg)
            ' Opened writable. Nothing means the subkey has not been created yet.
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal & "\Principal\PedidosMan", True)

            If regKey Is Nothing Then
                regKey = Registry.CurrentUser.OpenSubKey("Software", True)
                ' The path is built by removing the "Software\" prefix from RegKeyPrincipal and
                ' creating the rest under HKCU\Software, so it follows whatever product root is
                ' current.
                regKey = regKey.CreateSubKey(RegKeyPrincipal.Replace("Software\", "") & "\Principal\PedidosMan")
            End If

            ' Booleans are written as 1 or 0, the only encoding the getter reads as True or False.
            regKey.SetValue("ini_NotPed", If(Value.Alerta, 1, 0))
            regKey.SetValue("ini_WinX", Value.Comprimento)
            regKey.SetValue("ini_WinY", Value.Largura)
            regKey.SetValue("ini_LegPed", If(Value.Legenda, 1, 0))
            regKey.SetValue("ini_WinSta", If(Value.EstadoJanela, 1, 0))
            regKey.SetValue("ini_DataCon", If(Value.DataConclusao, 1, 0))
            regKey.SetValue("ini_Estado", If(Value.EstadoPedido, 1, 0))
            ' Enumerated fields are stored as their Integer values. The getter accepts them back
            ' only inside its per-field ranges: GrupoPed 0..12, Funcionario 1..3, and the rest
            ' 0..3.
            regKey.SetValue("ini_Entidade", CInt(Value.Entidade))

            regKey.SetValue("ini_Funcionario", CInt(Value.Funcionario))
            regKey.SetValue("ini_GrauUrg", If(Value.GrauUrgencia, 1, 0))
            regKey.SetValue("ini_GrupoPed", CInt(Value.GrupoPed))
            regKey.SetValue("ini_Indisp", If(Value.Indisponibilidade, 1, 0))
            regKey.SetValue("ini_Interventor", CInt(Value.Funcao))
            regKey.SetValue("ini_Interventor1", CInt(Value.Interventor))
            regKey.SetValue("ini_Objecto", CInt(Value.Objecto))
            regKey.SetValue("ini_ObjectoCri", If(Value.ObjectoCriticidade, 1, 0))
            regKey.SetValue("ini_Ot", CInt(Value.OT))
            regKey.SetValue("ini_OtData", If(Value.OTData, 1, 0))
            regKey.SetValue("ini_OtResp", CInt(Value.OTResponsavel))

            ' The key is closed after the last write.
            regKey.Close()

        End Set

    End Property

    Public Property PedidosMatAlerta() As Boolean   'Obtem e Activa o Alerta de pedidos de materiais caso existam que não foram atendidos no prazo

        Get
            Dim Ret As Boolean
            ' Only full product codes can have this alert. Express codes always get False.
            If (Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW") Then
                'Colocar por defeito se não existir a chave Verdadeiro

                Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
                Ret = True

                Try
                    If regKey IsNot Nothing AndAlso regKey.GetValue("ini_NotPedMat") IsNot Nothing Then
                        ' Only an explicit 0 disables the alert. Non-numeric text makes CInt
                        ' throw, and the Catch keeps True.
                        If CInt(regKey.GetValue("ini_NotPedMat")) = 0 Then Ret = False
                    End If
                Catch ex As Exception
                    'Erro mantem valor True
                End Try
            Else
                Ret = False
            End If

            Return Ret
        End Get

        Set(ByVal Value As Boolean)
            ' Writes for every product, although express codes ignore the value on read.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_NotPedMat", If(Value, 1, 0))
        End Set

    End Property

    'Tabela Pedidos Mat

    Public Property PedidosMatLegenda() As Boolean        'Existencia de legenda, caso esteja activo o alerta

        Get

            Dim Ret As Boolean
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = True

            Try
                If regKey IsNot Nothing AndAlso regKey.GetValue("ini_LegPedMat") IsNot Nothing Then
                    ' Once a value exists only 1 gives True. A missing value or a failure keeps
                    ' True.
                    Ret = If(regKey.GetValue("ini_LegPedMat") = 1, True, False)
                End If

            Catch ex As Exception
                'Erro Retorna Defeito
            End Try

            Return Ret

        End Get

        Set(ByVal Value As Boolean)
            ' True is written as 1 and False as 0.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_LegPedMat", If(Value, 1, 0))
        End Set


    End Property


    'Tabela PedMat e PedCmp


    Public Property PedidosMatParam() As Functions.PedidosMat
        Get
            ' Material-request parameters, which can also be written back.
            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto
            Dim objRetorno As New Functions.PedidosMat
            ' These starting values apply only when Options has no row. Once a row exists, a Null
            ' ConPedMat becomes True instead, so "no row" and "Null column" give different
            ' PedConcluir values.
            objRetorno.PedAprovar = False
            objRetorno.PedConcluir = False
            objRetorno.PedDiasConcluir = 30
            objRetorno.PedArmazem = False

            Using ds As DataSet = objFuncoes.BDSelect("SELECT AprPedMat, ConPedMat, NroPedMat, ArzPedMat FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        With ds.Tables(0).Rows(0)
                            objRetorno.PedAprovar = If(Not .IsNull("AprPedMat"), .Item("AprPedMat"), False)
                            objRetorno.PedConcluir = If(Not .IsNull("ConPedMat"), .Item("ConPedMat"), True)
                            ' Days default to 30 in both cases.
                            objRetorno.PedDiasConcluir = If(Not .IsNull("NroPedMat"), .Item("NroPedMat"), 30)
                            objRetorno.PedArmazem = If(Not .IsNull("ArzPedMat"), .Item("ArzPedMat"), False)
                        End With

                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return objRetorno
        End Get

        Set(ByVal Value As Functions.PedidosMat)

            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto
            ' Bound 3 gives the four parameters 0..3, one per column the getter reads.
            Dim actParams(3) As Functions.Param

            actParams(0).Campo = "AprPedMat"
            actParams(0).Tipo = DbType.Boolean
            actParams(0).Valor = Value.PedAprovar

            actParams(1).Campo = "ConPedMat"
            actParams(1).Tipo = DbType.Boolean
            actParams(1).Valor = Value.PedConcluir

            actParams(2).Campo = "NroPedMat"
            ' Days are sent as Double. Every other field here is Boolean.
            actParams(2).Tipo = DbType.Double
            actParams(2).Valor = Value.PedDiasConcluir

            actParams(3).Campo = "ArzPedMat"
            actParams(3).Tipo = DbType.Boolean
            actParams(3).Valor = Value.PedArmazem
            ' One BDActualizar call writes all four columns of Options together.
            objFuncoes.BDActualizar("Options", actParams, String.Empty)

        End Set

    End Property

    ''' <summary>
    ''' Stored per user as 1 or 0 under ini_pcodart. Only a stored 1 reads as True.
    ''' </summary>
    Public Property PontosAutoCodArtigo() As Boolean                            'Obter / Modificar a opção de atribuição automática de código de Artigo nos Parametros do Modulo de Artigos
        Get
            Dim Ret As Boolean
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = False
            If regKey IsNot Nothing AndAlso regKey.GetValue("ini_pcodart") IsNot Nothing Then Ret = If(regKey.GetValue("ini_pcodart") = 1, True, False)
            Return Ret
        End Get
        Set(ByVal Value As Boolean)
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_pcodart", If(Value, 1, 0))
        End Set
    End Property

    ''' <summary>
    ''' Indica o provedor usado na BD nas versões Completas
    ''' </summary>
    Public Property ProvedorSQL() As Integer
        Get
            ' SQL provider index; only 0 and 1 are recognised.
            Dim Ret As Integer
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = 0
            If regKey IsNot Nothing AndAlso regKey.GetValue("ini_ProvedorSql") IsNot Nothing Then
                Ret = regKey.GetValue("ini_ProvedorSql")
                ' Any stored value other than 0 or 1 reads as 0; a stored 3, for example, gives 0.
                If Not Ret = 0 And Not Ret = 1 Then Ret = 0
            End If
            Return Ret
        End Get
        Set(ByVal Value As Integer)
            ' Written without a range check. The getter filters the value on read.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_ProvedorSql", Value)
        End Set
    End Property

    ''' <summary>
    ''' Two audit flags, each False unless non-Null and True.
    ''' </summary>
    Public ReadOnly Property RegAlteracoes As RegAlteracoes
        Get
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto

            Dim objRegAlteracoes As New RegAlteracoes

            Using ds As DataSet = objFuncoes.BDSelect("SELECT FlgAudLog, ChgAudLog FROM Options")
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' A failure on the first flag skips the second, which keeps RegAlteracoes'
                        ' initial value.
                        objRegAlteracoes.RegAlteracoes = (Not ds.Tables(0).Rows(0).IsNull("FlgAudLog")) AndAlso CBool(ds.Tables(0).Rows(0).Item("FlgAudLog"))
                        objRegAlteracoes.MotAlteracoes = (Not ds.Tables(0).Rows(0).IsNull("ChgAudLog")) AndAlso CBool(ds.Tables(0).Rows(0).Item("ChgAudLog"))
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return objRegAlteracoes
        End Get
    End Property


    ''' <summary>
    ''' Reads FlgFimTrb. False is returned unless it holds a non-Null True.
    ''' </summary>
    Public ReadOnly Property RegHHEncerrarAuto() As Boolean
        Get
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim rtn As Boolean = False

            Using ds As DataSet = objFuncoes.BDSelect("SELECT FlgFimTrb FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        rtn = (Not ds.Tables(0).Rows(0).IsNull("FlgFimTrb") AndAlso CBool(ds.Tables(0).Rows(0).Item("FlgFimTrb")))
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return rtn

        End Get
    End Property


    ''' <summary>
    ''' Obter a Chave Raiz do Registo
    ''' </summary>
    ''' <value></value>
    ''' <returns>line</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RegKeyPrincipal() As String

        Get
            ' Maps each of the six product codes to its HKCU root. Every registry member calls
            ' this again each time. An unset or unrecognised Produto yields an empty string.
            Dim line As String = ""

            If Produto = "AWW" Then
                line = "Software\Cyberen\AutoWinWin"
            ElseIf Produto = "AWWE" Then
                line = "Software\Cyberen\AutoWinWin Express"
            ElseIf Produto = "IWW" Then
                line = "Software\Cyberen\InnWinWin"
            ElseIf Produto = "IWWE" Then
                line = "Software\Cyberen\InnWinWin Express"
            ElseIf Produto = "MWW" Then
                ' The subkeys used elsewhere ("\GesMaobra", "\Pedidos", "\ReqCmp", "\ReqMat",
                ' "\Principal\...") are appended to this root.
                line = "Software\Cyberen\TorneLin"
            ElseIf Produto = "MWWE" Then
                line = "Software\Cyberen\TorneLin Express"
            End If

            Return line

        End Get


    End Property

    Public ReadOnly Property RegOutroItemAuto As Boolean

        Get

            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto
            ' Starts True, so no row, a Null column or a failure all mean automatic.
            Dim RetBoo As Boolean = True

            Using ds As DataSet = objFuncoes.BDSelect("SELECT NroAutSrv FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' Null gives True; otherwise the stored value is converted with CBool, so
                        ' a stored 0 gives False.
                        RetBoo = ds.Tables(0).Rows(0).IsNull("NroAutSrv") OrElse CBool(ds.Tables(0).Rows(0).Item("NroAutSrv"))

                    Catch ex As Exception
                    End Try
                End If

                ds.Clear()
            End Using
            Return RetBoo


        End Get

    End Property

    Public ReadOnly Property RegOutroItemNumSeq As Integer      'Número de Elementos no Registo

        Get

            ' 2 is the fallback for no row, Null or a value outside 1..7.
            Dim Rtn As Integer = 2
            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto

            Using ds As DataSet = objFuncoes.BDSelect("SELECT NroSeqSrv FROM Options")
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' Accepts 1..7, so a stored 0 or 8 gives 2. Non-numeric text throws into
                        ' the Catch and also leaves 2.
                        If Not ds.Tables(0).Rows(0).IsNull("NroSeqSrv") AndAlso (CInt(ds.Tables(0).Rows(0).Item("NroSeqSrv")) >= 1 And CInt(ds.Tables(0).Rows(0).Item("NroSeqSrv")) <= 7) Then
                            Rtn = CInt(ds.Tables(0).Rows(0).Item("NroSeqSrv"))
                        End If
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return Rtn

        End Get

    End Property

    Public ReadOnly Property RegOutroItemSeq As Boolean     'Se Deve ou Nao ser registado sequencia ou nao

        Get

            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto
            ' False unless DocAutSrv holds a non-Null True.
            Dim RetBoo As Boolean = False

            Using ds As DataSet = objFuncoes.BDSelect("SELECT DocAutSrv FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        RetBoo = (Not ds.Tables(0).Rows(0).IsNull("DocAutSrv")) AndAlso CBool(ds.Tables(0).Rows(0).Item("DocAutSrv"))

                    Catch ex As Exception
                    End Try
                End If

                ds.Clear()
            End Using

            Return RetBoo

        End Get

    End Property

    Public ReadOnly Property RegPonto As Boolean
        Get


            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            ' Clock-in registration flag. It is False unless FlgRegPnt holds a non-Null True.
            Dim RetBoo As Boolean = False

            Using ds As DataSet = objFuncoes.BDSelect("SELECT FlgRegPnt FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        RetBoo = (Not ds.Tables(0).Rows(0).IsNull("FlgRegPnt")) AndAlso CBool(ds.Tables(0).Rows(0).Item("FlgRegPnt"))

                    Catch ex As Exception
                    End Try
                End If

                ds.Clear()
            End Using

            Return RetBoo


        End Get

    End Property
    Public ReadOnly Property RegPontoDataInicio As Date
        Get


            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            ' A fixed default date is built here and used again below when the column is Null.
            Dim Ret As Date = New Date(2010, 3, 1)

            Using ds As DataSet = objFuncoes.BDSelect("SELECT DatRegPnt FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' A non-Null value goes through CDate. A value that cannot be converted
                        ' throws into the Catch and keeps the default.
                        Ret = If(Not ds.Tables(0).Rows(0).IsNull("DatRegPnt"), CDate(ds.Tables(0).Rows(0).Item("DatRegPnt")), New Date(2010, 3, 1))
                    Catch ex As Exception

                    End Try
                End If

                ds.Clear()
            End Using

            Return Ret


        End Get


    End Property


    ''' <summary>
    ''' Conta de Debito dos Abastecimentos de Combustiveis
    ''' </summary>
    Public ReadOnly Property RubAbastecimentos As String

        Get
            ' Account code for fuel supplies. It is an empty string when Null or when no row
            ' exists.
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim rtn As String = ""

            Using ds As DataSet = objFuncoes.BDSelect("SELECT RubCombus FROM Options")
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        rtn = If(Not ds.Tables(0).Rows(0).IsNull("RubCombus"), ds.Tables(0).Rows(0).Item("RubCombus"), "")
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return rtn
        End Get

    End Property


    ''' <summary>
    ''' Conta Rubrica debito/Credito em Saida
    ''' </summary>  
    Public ReadOnly Property RubArtigos As String

        Get
            ' Account code for articles, with the same Null → "" rule.
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim rtn As String = ""

            Using ds As DataSet = objFuncoes.BDSelect("SELECT RubArtigo FROM Options")
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        rtn = If(Not ds.Tables(0).Rows(0).IsNull("RubArtigo"), ds.Tables(0).Rows(0).Item("RubArtigo"), "")
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return rtn
        End Get

    End Property

    ''' <summary>
    ''' Rubrica Codigo de Entradas
    ''' </summary>
    Public ReadOnly Property RubEntradas As String
        Get
            ' Account code for stock entries, with the same Null → "" rule.
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim rtn As String = ""

            Using ds As DataSet = objFuncoes.BDSelect("SELECT RubEntrda FROM Options")
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        rtn = If(Not ds.Tables(0).Rows(0).IsNull("RubEntrda"), ds.Tables(0).Rows(0).Item("RubEntrda"), "")
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return rtn
        End Get


    End Property


    ''' <summary>
    ''' Conta de Rubrica de Mão-Obra
    ''' </summary>  
    Public ReadOnly Property RubHH As String

        Get

            ' Account code for labour costs, with the same Null → "" rule.
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim rtn As String = ""

            Using ds As DataSet = objFuncoes.BDSelect("SELECT RubMaobra FROM Options")
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        rtn = If(Not ds.Tables(0).Rows(0).IsNull("RubMaobra"), ds.Tables(0).Rows(0).Item("RubMaobra"), "")
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return rtn

        End Get

    End Property

    ''' <summary>
    ''' Rubrica Codigo para Outros Custos da Ordem de trabalho
    ''' </summary>
    Public ReadOnly Property RubOutros As String

        Get
            ' Account code for other work-order costs, with the same Null → "" rule.
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim rtn As String = ""

            Using ds As DataSet = objFuncoes.BDSelect("SELECT RubOutros FROM Options")
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        rtn = If(Not ds.Tables(0).Rows(0).IsNull("RubOutros"), ds.Tables(0).Rows(0).Item("RubOutros"), "")
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return rtn
        End Get


    End Property

    ''' <summary>
    ''' Conta de Saida de Materiais em Contabilidade
    ''' </summary>  
    Public ReadOnly Property RubSaidas As String

        Get
            ' Account code for material issues, with the same Null → "" rule.
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim rtn As String = ""

            Using ds As DataSet = objFuncoes.BDSelect("SELECT RubSaida_ FROM Options")
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        rtn = If(Not ds.Tables(0).Rows(0).IsNull("RubSaida_"), ds.Tables(0).Rows(0).Item("RubSaida_"), "")
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return rtn
        End Get


    End Property

    ''' <summary>
    ''' Account-segment value, stored per user.
    ''' </summary>
    Public Property SCPrincipal() As Integer                                'Obter / Modificar o valor para Segmento de Conta
        Get

            Dim Ret As Integer
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)

            ' 280 applies when the key or value is missing or the stored value is not numeric. Any
            ' numeric value is accepted, with no range check.
            Ret = 280   'por defeito

            If regKey IsNot Nothing Then
                If regKey.GetValue("ini_SCPrincipal") IsNot Nothing AndAlso IsNumeric(regKey.GetValue("ini_SCPrincipal")) Then Ret = regKey.GetValue("ini_SCPrincipal")
            End If

            Return Ret

        End Get
        Set(ByVal Value As Integer)
            ' Written as given.
            Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True).SetValue("ini_SCPrincipal", Value)
        End Set

    End Property

    Public ReadOnly Property TaxaIVA As Double
        Get
            ' VAT rate from CodTaxIva.
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim Ret As Double = 0.0

            Using ds As DataSet = objFuncoes.BDSelect("SELECT CodTaxIva FROM Options")
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' The stored number is converted to Double as is, with no percent scaling,
                        ' so 23 stays 23. Null, no row or a failure give 0.
                        Ret = If(Not ds.Tables(0).Rows(0).IsNull("CodTaxIva"), ds.Tables(0).Rows(0).Item("CodTaxIva"), 0)
                    Catch ex As Exception : End Try
                End If

                ds.Clear()
            End Using

            Return Ret

        End Get

    End Property

    ''' <summary>
    ''' Obter a Parametrização de tempo Logout
    ''' </summary>
    ''' <value>Vazio</value>
    ''' <returns>String. Entre vazio, (0) até ao numero 1440 (24Horas)</returns>
    Public ReadOnly Property TempoInactividade As TempoInactividade
        Get
            ' Idle-logout setting.
            Dim objFuncoes As New Functions()
            objFuncoes.Produto = Produto

            Dim objTempoInactividade As New TempoInactividade

            Using ds As DataSet = objFuncoes.BDSelect("SELECT FlgTmpIdl, MinTmpIdl FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' Activo is False unless FlgTmpIdl is a non-Null True.
                        objTempoInactividade.Activo = If(Not ds.Tables(0).Rows(0).IsNull("FlgTmpIdl"), CBool(ds.Tables(0).Rows(0).Item("FlgTmpIdl")), False)
                        ' The minutes are taken with CInt and not clamped, so any stored number is
                        ' returned. A Null value gives 0.
                        objTempoInactividade.Tempo = If(Not ds.Tables(0).Rows(0).IsNull("MinTmpIdl"), CInt(ds.Tables(0).Rows(0).Item("MinTmpIdl")), 0)
                    Catch ex As Exception
                    End Try
                End If

                ds.Clear()
            End Using

            Return objTempoInactividade


        End Get
    End Property

    Public ReadOnly Property TipoCusto() As Boolean                                    'Tipo Custo Standard / FIFO / Min / Max / FEFO

        Get
            ' Cost-type flag. False is returned unless CodTipCst converts to True.
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim RetBoo As Boolean = False

            Using ds As DataSet = objFuncoes.BDSelect("SELECT CodTipCst FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        RetBoo = If(Not ds.Tables(0).Rows(0).IsNull("CodTipCst"), CBool(ds.Tables(0).Rows(0).Item("CodTipCst")), False)
                    Catch ex As Exception
                    End Try
                End If

                ds.Clear()
            End Using

            Return RetBoo


        End Get
    End Property


    Public ReadOnly Property UnidadeMonetária As String

        Get
            'Verifica qual o Codigo da Moeda a Usar caso nao esteja definido assume EURO

            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            ' "EUR" is used when there is no row, the code is Null or empty, or reading fails.
            Dim rtn As String = "EUR"

            Using ds As DataSet = objFuncoes.BDSelect("SELECT CodMoeda_ FROM Options")

                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' The code is upper-cased before it is returned, so "usd" comes back as
                        ' "USD".
                        rtn = If(Not ds.Tables(0).Rows(0).IsNull("CodMoeda_") AndAlso ds.Tables(0).Rows(0).Item("CodMoeda_") <> "", ds.Tables(0).Rows(0).Item("CodMoeda_").ToString.ToUpper, "EUR")
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using
            Return rtn

        End Get

    End Property

    ''' <summary>
    ''' Current login name, stored per user.
    ''' </summary>
    Public Property Utilizador() As String  'Obter / Modificar um Utilizador
        Get
            Dim Ret As String
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, False)
            Ret = If(regKey IsNot Nothing AndAlso regKey.GetValue("ini_Utilizador") IsNot Nothing, regKey.GetValue("ini_Utilizador"), "")
            ' The reserved name compared here is never returned: reading it, in any case, gives an
            ' empty string.
            If Ret.ToUpper = "CYBEREN" Then Ret = ""
            Return Ret
        End Get
        Set(ByVal Value As String)
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True)
            ' The write check is case-sensitive, so the exact reserved name is not stored, while
            ' other spellings are stored and then read back as "". Other names are trimmed before
            ' saving.
            If Value <> "CYBEREN" Then regKey.SetValue("ini_Utilizador", Value.Trim)
        End Set
    End Property

    ''' <summary>
    ''' Same reserved-name rule as Utilizador, but under the GesMaobra subkey, which must already
    ''' exist for the setter.
    ''' </summary>
    Public Property UtilizadorGesMaobra() As String  'Obter/Modificar um Utilizador associado ao modulo de Ponto do TorneLin
        Get
            Dim Ret As String
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal & "\GesMaobra", False)
            Ret = If(regKey IsNot Nothing AndAlso regKey.GetValue("ini_Utilizador") IsNot Nothing, regKey.GetValue("ini_Utilizador"), "")
            If Ret.ToUpper = "CYBEREN" Then Ret = ""
            Return Ret
        End Get
        Set(ByVal Value As String)
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal & "\GesMaobra", True)
            If Value <> "CYBEREN" Then regKey.SetValue("ini_Utilizador", Value.Trim)
        End Set


    End Property


    ''' <summary>
    ''' Same rule under the Pedidos subkey.
    ''' </summary>
    Public Property UtilizadorPedMan() As String  'Obter/Modificar um Utilizador associado ao modulo de Pedidos de Manutenção
        Get
            Dim Ret As String
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal & "\Pedidos", False)
            Ret = If(regKey IsNot Nothing AndAlso regKey.GetValue("ini_Utilizador") IsNot Nothing, regKey.GetValue("ini_Utilizador"), "")
            If Ret.ToUpper = "CYBEREN" Then Ret = ""
            Return Ret
        End Get
        Set(ByVal Value As String)
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal & "\Pedidos", True)
            If Value <> "CYBEREN" Then regKey.SetValue("ini_Utilizador", Value.Trim)
        End Set


    End Property


    ''' <summary>
    ''' Same rule under the ReqCmp subkey.
    ''' </summary>
    Public Property UtilizadorReqCmp() As String  'Obter/Modificar um Utilizador associado ao modulo de Requisições
        Get
            Dim Ret As String
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal & "\ReqCmp", False)
            Ret = If(regKey IsNot Nothing AndAlso regKey.GetValue("ini_Utilizador") IsNot Nothing, regKey.GetValue("ini_Utilizador"), "")
            If Ret.ToUpper = "CYBEREN" Then Ret = ""
            Return Ret

        End Get
        Set(ByVal Value As String)
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal & "\ReqCmp", True)
            If Value <> "CYBEREN" Then regKey.SetValue("ini_Utilizador", Value.Trim)
        End Set
    End Property

    ''' <summary>
    ''' Same rule under the ReqMat subkey.
    ''' </summary>
    Public Property UtilizadorReqMat() As String  'Obter/Modificar um Utilizador associado ao modulo de Requisições

        Get
            Dim Ret As String
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal & "\ReqMat", False)
            Ret = If(regKey IsNot Nothing AndAlso regKey.GetValue("ini_Utilizador") IsNot Nothing, regKey.GetValue("ini_Utilizador"), "")
            If Ret.ToUpper = "CYBEREN" Then Ret = ""
            Return Ret
        End Get

        Set(ByVal Value As String)
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal & "\ReqMat", True)
            If Value <> "CYBEREN" Then regKey.SetValue("ini_Utilizador", Value.Trim)
        End Set


    End Property

    Public ReadOnly Property VersaoAntiga() As Boolean
        Get
            Dim VersaoMenor As Boolean
            ' Reads the file version of ObsaRen.dll in the application's start-up folder, not the
            ' version of the running assembly.
            Dim Versoes As FileVersionInfo = FileVersionInfo.GetVersionInfo(System.Windows.Forms.Application.StartupPath & "\ObsaRen.dll")
            ' Takes the version recorded in Options for this product, which is Nothing when none
            ' is stored.
            Dim OVersaoNumero As System.Version = VersaoNumero()
            VersaoMenor = False

            'Motor Compara Versões
            If OVersaoNumero IsNot Nothing AndAlso OVersaoNumero > New Version(Versoes.FileVersion) Then VersaoMenor = True

            Return VersaoMenor
        End Get
    End Property

    Public ReadOnly Property VersaoNumero() As System.Version
        Get
            Dim strRecordset As String = String.Empty
            Dim objFuncoes As New Functions
            objFuncoes.Produto = Produto
            Dim Ret As System.Version = Nothing

            ' Only the three full product codes select a version column. For express codes the
            ' query text stays empty.
            If Produto = "AWW" Then
                strRecordset = "SELECT CodVerAww AS CodVersao FROM Options"

            ElseIf Produto = "IWW" Then
                strRecordset = "SELECT CodVerMww AS CodVersao FROM Options"

            ElseIf Produto = "MWW" Then
                strRecordset = "SELECT CodVerIww AS CodVersao FROM Options"

            End If

            Using ds As DataSet = objFuncoes.BDSelect(strRecordset)
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not ds.Tables(0).Rows(0).IsNull("CodVersao") AndAlso ds.Tables(0).Rows(0).Item("CodVersao") <> "" Then
                            Ret = New Version(CStr(ds.Tables(0).Rows(0).Item("CodVersao")))
                        End If
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using

            Return Ret
        End Get
    End Property

    ''' <summary>
    ''' Values stored in Modulo (ini_UltModulo): the module the main window reopens with.
    ''' </summary>
    Public Enum TiposModulo
        ''' <summary>
        ''' There is no member 2: the Modulo getter folds a stored 2 into Parque.
        ''' </summary>
        Parque = 0
        Trabalhos = 1
        ArtigosVer = 3
        DocCustos = 4
        ItemCustos = 5
        ArmazemVer = 6
        Encomendas = 7
        ''' <summary>
        ''' 8 is the highest value the Modulo property accepts.
        ''' </summary>
        Dashboard = 8
    End Enum

    ''' <summary>
    ''' Values stored in ModoVer (ini_ModoVer): how the asset tree shows its entities.
    ''' </summary>
    Public Enum ModoVisualizarEntidade
        ''' <summary>
        ''' The three values match the 0..2 range that ModoVer accepts. AWW and AWWE are always
        ''' reported as Viaturas (1).
        ''' </summary>
        Objectos = 0
        Viaturas = 1
        DMM = 2
    End Enum

    ''' <summary>
    ''' Values stored in CalendarioModoVisualização (ini_CalModoVis).
    ''' </summary>
    Public Enum MWWModoVisualizaçãoCalendário
        ''' <summary>
        ''' Matches the 0..2 range checked by both calendar-mode readers, CalendarioModoVisualização
        ''' and FuncDisponibilidadeReg.
        ''' </summary>
        VisualizaçãoDiária = 0
        VisualizaçãoSemanal = 1
        VisualizaçãoMensal = 2
    End Enum

End Class
