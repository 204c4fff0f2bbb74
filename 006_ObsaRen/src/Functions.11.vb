' Loads stock-item records into a caller-supplied Artigo, builds TreeNode hierarchies of object
' types, objects and organs, and returns the cost-centre table. Every method builds a SQL string,
' passing each inserted value through FixString, runs it with BDSelect and reads only the first
' table of the result. An exception shows the message in an Erro dialog and is not rethrown. The
' two article loaders always leave Reg in a consistent state, either filled from the row or reset
' to defaults. The tree builders work in two passes: the first query creates the parent nodes, and
' the second hangs organs only under nodes that already exist. Description columns depend on the
' language in Properties.Idioma and come from DscParametros.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Plugin.cCyrenor
Imports Plugin.cDicionário
Imports Plugin.DAL.SQL
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class Functions

    ''' <summary>
    ''' Carrega Dados Básicos do Artigo
    ''' </summary>
    Public Sub CarregarArtigo(ByRef Reg As Artigo, ByVal Utilizador As Parametros.Funcionario)
        Dim strSQL As String = String.Empty
        Dim objParametros As New DscParametros
        'Propriedades
        Dim objObjecto As New Properties With {.Produto = Produto}

        ' Stays False only when a code was given but no row was read or reading threw, and that is
        ' what triggers the reset block at the end of the method.
        Dim blnCarregou As Boolean = False

        ' In VB a string that is Nothing compares equal to "", so a null code also takes this
        ' branch. Texto is set to "" here to mean "nothing requested", unlike the "<-->" set when
        ' a lookup fails.
        If Reg.CodArtigo = String.Empty Then
            'Não Existe Código do Artigo = Limpar os Dados
            Reg.CodArtigo = ""
            Reg.CodFabricante = ""
            Reg.CstArtigo = 0
            Reg.CstUltimaCompra = 0
            Reg.DataUltimaCompra = Nothing
            Reg.DscArtigo = ""
            Reg.Existencia = 0
            Reg.Localização = ""
            ' A cleared record defaults to AplObjectos True and Inactivo True, whereas a found row
            ' with a null FlgArtIna gives Inactivo False.
            Reg.AplObjectos = True
            Reg.Inactivo = True
            Reg.Lotes = False
            Reg.Texto = ""
            Reg.UndArtigo = ""

            blnCarregou = True
        End If

        If Not blnCarregou Then
            ' Cadap is joined on UltAptReg to supply the last purchase cost and date. ARQ03Func is
            ' always joined, but it filters only when the user has material norms
            ' (NroNormaMateriais <> 0), which restricts the item to the class, family and
            ' subfamily assigned to that user. DISTINCT collapses the duplicate rows that the
            ' unfiltered join can produce.
            strSQL = "SELECT DISTINCT " & objParametros.DscMestreArtigos(objObjecto.Idioma) & ", MestreArtigos.UndArtigo, MestreArtigos.CodFabArt, MestreArtigos.CstMedArt, Cadap.CstArtigo, Cadap.DatAptReg, MestreArtigos.FlgArtObj, MestreArtigos.FlgArtIna FROM ((MestreArtigos LEFT JOIN Cadap ON MestreArtigos.UltAptReg = Cadap.UltAptReg) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND ARQ03Func.CodFamLia = MestreArtigos.CodFamLia AND ARQ03Func.CodSubFml = MestreArtigos.CodSubFml) WHERE MestreArtigos.CodArtigo = '" & FixString(Reg.CodArtigo) & "' " & _
                If(Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "'", "")
            Using dtsArtigos As DataSet = BDSelect(strSQL)
                ' Only the first row is used, so an item that matches several rows takes whichever
                ' row the database returns first.
                If dtsArtigos.Tables.Count <> 0 AndAlso dtsArtigos.Tables(0).Rows.Count <> 0 Then
                    Try
                        With dtsArtigos.Tables(0).Rows(0)
                            Reg.DscArtigo = objParametros.DscMestreArtigos(dtsArtigos.Tables(0).Rows(0), objObjecto.Idioma, False)
                            ' The display text joins code and description, for example code "A1"
                            ' with description "Bolt" gives "A1 - Bolt".
                            Reg.Texto = Reg.CodArtigo & " - " & Reg.DscArtigo
                            Reg.UndArtigo = If(Not .IsNull("UndArtigo"), .Item("UndArtigo"), "")
                            Reg.CodFabricante = If(Not .IsNull("CodFabArt"), .Item("CodFabArt"), "")
                            Reg.CstArtigo = If(Not .IsNull("CstMedArt"), .Item("CstMedArt"), 0)
                            Reg.CstUltimaCompra = If(Not .IsNull("CstArtigo"), .Item("CstArtigo"), 0)
                            ' A null purchase date leaves DataUltimaCompra as Nothing, not as a
                            ' default date.
                            Reg.DataUltimaCompra = If(Not .IsNull("DatAptReg"), .Item("DatAptReg"), Nothing)
                            Reg.AplObjectos = If(Not .IsNull("FlgArtObj"), .Item("FlgArtObj"), True)
                            Reg.Inactivo = If(Not .IsNull("FlgArtIna"), .Item("FlgArtIna"), False)
                            ' The master query has no warehouse, so stock, location and lots are
                            ' fixed to 0, "" and False. CarregarArtigoArmazem fills these instead.
                            Reg.Existencia = 0
                            Reg.Localização = ""
                            Reg.Lotes = False
                        End With
                        ' Set only after every field is assigned. If an assignment throws partway
                        ' through, the flag stays False and the block below overwrites the partly
                        ' filled record.
                        blnCarregou = True
                    Catch Ex As Exception
                        With New Erro
                            .Produto = Produto
                            .CodErro.Text = Ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                ' The table is cleared before the Using block disposes the DataSet.
                dtsArtigos.Clear()
            End Using
        End If

        ' Reached when there is no table, no row (including a row hidden by the user filter) or an
        ' exception. CodArtigo is blanked too, so the caller loses the code it asked for, and
        ' Texto "<-->" marks the miss.
        If Not blnCarregou Then
            'Não foi Carregado = Limpar os dados
            Reg.CodArtigo = ""
            Reg.CodFabricante = ""
            Reg.CstArtigo = 0
            Reg.CstUltimaCompra = 0
            Reg.DataUltimaCompra = Nothing
            Reg.DscArtigo = ""
            Reg.Existencia = 0
            Reg.Localização = ""
            Reg.AplObjectos = True
            Reg.Inactivo = True
            Reg.Lotes = False
            Reg.Texto = "<-->"
            Reg.UndArtigo = ""
        End If
    End Sub

    ''' <summary>
    ''' Carrega Dados Básicos do Artigo Por Armazem Mais a Localização em Stock
    ''' </summary>
    Public Sub CarregarArtigoArmazem(ByRef Reg As Artigo, ByVal Armazem As String, ByVal Utilizador As Parametros.Funcionario)
        Dim strSQL As String = String.Empty
        Dim objParametros As New DscParametros
        'Propriedades
        Dim objObjecto As New Properties With {.Produto = Produto}

        Dim blnCarregou As Boolean = False

        ' Or evaluates both tests, which is harmless because IsNullOrEmpty does not throw. A
        ' missing warehouse clears the record just like a missing code.
        If String.IsNullOrEmpty(Reg.CodArtigo) _
            Or String.IsNullOrEmpty(Armazem) Then
            'Não Existe Código do Artigo ou Armazem = Limpar os Dados
            Reg.AplObjectos = True
            Reg.CodArtigo = ""
            Reg.CodFabricante = ""
            Reg.CstArtigo = 0
            Reg.CstEncomenda = 0
            Reg.CstPosse = 0
            Reg.DscArtigo = ""
            Reg.Existencia = 0
            Reg.Maximo = 0
            Reg.Minimo = 0
            Reg.Seguranca = 0
            Reg.Inactivo = True
            Reg.Localização = ""
            Reg.Lotes = False
            Reg.PrazoReaprovisionamento = 0
            Reg.Texto = ""
            Reg.UndArtigo = ""

            blnCarregou = True
        End If

        If Not blnCarregou Then
            ' Artigos, filtered by item and warehouse, is the driving table. MestreArtigos is LEFT
            ' JOINed, so a warehouse row without a master row still returns, with null master
            ' columns that fall to the defaults below. The user filter on ARQ03Func works as in
            ' CarregarArtigo.
            strSQL = "SELECT DISTINCT " & objParametros.DscMestreArtigos(objObjecto.Idioma) & ", MestreArtigos.UndArtigo, MestreArtigos.CodFabArt, MestreArtigos.FlgArtObj, Artigos.CstMedArt, Artigos.CstEncArt, Artigos.CstPssArt, Artigos.SldExsArt, Artigos.SitMinArt, Artigos.SitMaxArt, Artigos.StkSegArt, Artigos.FlgArtIna, Artigos.LocLzcArt, Artigos.PzoRpt01_, Artigos.FlgArtLot FROM ((Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND ARQ03Func.CodFamLia = MestreArtigos.CodFamLia AND ARQ03Func.CodSubFml = MestreArtigos.CodSubFml) WHERE Artigos.CodArtigo = '" & FixString(Reg.CodArtigo) & "' AND Artigos.CodArmaze = '" & FixString(Armazem) & "' " & _
                If(Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "'", "")
            Using dtsArtigos As DataSet = BDSelect(strSQL)
                If dtsArtigos.Tables.Count <> 0 AndAlso dtsArtigos.Tables(0).Rows.Count <> 0 Then
                    Try
                        With dtsArtigos.Tables(0).Rows(0)
                            Reg.DscArtigo = objParametros.DscMestreArtigos(dtsArtigos.Tables(0).Rows(0), objObjecto.Idioma, False)
                            Reg.Texto = Reg.CodArtigo & " - " & Reg.DscArtigo
                            Reg.UndArtigo = If(Not .IsNull("UndArtigo"), .Item("UndArtigo"), "")
                            Reg.CodFabricante = If(Not .IsNull("CodFabArt"), .Item("CodFabArt"), "")
                            Reg.AplObjectos = If(Not .IsNull("FlgArtObj"), .Item("FlgArtObj"), True)
                            Reg.CstArtigo = If(Not .IsNull("CstMedArt"), .Item("CstMedArt"), 0)
                            Reg.CstEncomenda = If(Not .IsNull("CstEncArt"), .Item("CstEncArt"), 0)
                            Reg.CstPosse = If(Not .IsNull("CstPssArt"), .Item("CstPssArt"), 0)
                            Reg.Existencia = If(Not .IsNull("SldExsArt"), .Item("SldExsArt"), 0)
                            Reg.Minimo = If(Not .IsNull("SitMinArt"), .Item("SitMinArt"), 0)
                            Reg.Maximo = If(Not .IsNull("SitMaxArt"), .Item("SitMaxArt"), 0)
                            Reg.Seguranca = If(Not .IsNull("StkSegArt"), .Item("StkSegArt"), 0)
                            ' Here the inactive flag is read from the per-warehouse Artigos row,
                            ' not from MestreArtigos as in CarregarArtigo.
                            Reg.Inactivo = If(Not .IsNull("FlgArtIna"), .Item("FlgArtIna"), False)
                            Reg.Localização = If(Not .IsNull("LocLzcArt"), .Item("LocLzcArt"), "")
                            Reg.Lotes = If(Not .IsNull("FlgArtLot"), .Item("FlgArtLot"), False)
                            ' A null lead time becomes 0, the same as in a cleared record.
                            Reg.PrazoReaprovisionamento = If(Not .IsNull("PzoRpt01_"), .Item("PzoRpt01_"), 0)
                        End With
                        blnCarregou = True
                    Catch Ex As Exception
                        With New Erro
                            .Produto = Produto
                            .CodErro.Text = Ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                dtsArtigos.Clear()
            End Using
        End If

        ' Same reset as the empty-input branch, but Texto "<-->" marks a failed lookup rather than
        ' an empty request.
        If Not blnCarregou Then
            'Não foi Carregado = Limpar os dados
            Reg.AplObjectos = True
            Reg.CodArtigo = ""
            Reg.CodFabricante = ""
            Reg.CstArtigo = 0
            Reg.CstEncomenda = 0
            Reg.CstPosse = 0
            Reg.DscArtigo = ""
            Reg.Existencia = 0
            Reg.Maximo = 0
            Reg.Minimo = 0
            Reg.Seguranca = 0
            Reg.Inactivo = True
            Reg.Localização = ""
            Reg.Lotes = False
            Reg.PrazoReaprovisionamento = 0
            Reg.Texto = "<-->"
            Reg.UndArtigo = ""
        End If
    End Sub

    ''' <summary>
    ''' Carrega Dados Básicos dos Artigos Aplicados
    ''' </summary>
    Public Function CarregarArtigosObjeto(ByVal Utilizador As Parametros.Funcionario, _
                                          ByVal Modulo As String) As TreeNode
        Dim strSQL As String = String.Empty
        'Propriedades
        Dim objObjecto As New Properties With {.Produto = Produto}

        ' The active-object test is written per engine (True for JET, 1 for SQL). Both branches
        ' start the condition with WHERE, so every later clause is appended with AND.
        If objObjecto.MotorBD = "JET" Then
            strSQL = "WHERE Objectos.FlgActivo = True "
        ElseIf objObjecto.MotorBD = "SQL" Then
            strSQL = "WHERE Objectos.FlgActivo = 1 "
        End If

        ' The entity restriction applies only when the user has entities assigned. "I" matches
        ' through CencustoFunc, "E" through ClienteFunc and "A" through either. Any other
        ' TipoEntidade adds no entity clause.
        If Utilizador.NroEntidades <> 0 Then
            If Utilizador.TipoEntidade = "I" Then
                strSQL = strSQL & "AND Objectos.FlgTipEnt = 'I' AND CencustoFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "' "
            ElseIf Utilizador.TipoEntidade = "E" Then
                strSQL = strSQL & "AND Objectos.FlgTipEnt = 'E' AND ClienteFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "' "
            ElseIf Utilizador.TipoEntidade = "A" Then
                strSQL = strSQL & "AND (CencustoFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "' OR ClienteFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "') "
            End If
        End If
        ' Independently of entities, a user with systems assigned sees only objects whose system
        ' is linked to them in SistemasFunc.
        If Utilizador.NroSistemas <> 0 Then
            strSQL = strSQL & "AND SistemasFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "' "
        End If

        ' The table aliases in the condition (CencustoFunc, ClienteFunc, SistemasFunc) are joined
        ' by the private overload, so this string is valid only when passed there.
        Return CarregarArtigosObjeto(strSQL, Modulo)
    End Function
    ''' <summary>
    ''' Carrega Dados Básicos dos Artigos Aplicados
    ''' </summary>
    Public Function CarregarArtigosObjeto(ByVal Utilizador As Parametros.Funcionario, _
                                          ByVal TipoEntidade As String, ByVal CodEntidade As String, _
                                          ByVal Modulo As String) As TreeNode
        Dim strSQL As String = String.Empty
        'Propriedades
        Dim objObjecto As New Properties With {.Produto = Produto}

        If objObjecto.MotorBD = "JET" Then
            strSQL = "WHERE Objectos.FlgActivo = True "
        ElseIf objObjecto.MotorBD = "SQL" Then
            strSQL = "WHERE Objectos.FlgActivo = 1 "
        End If

        ' For "I", the given cost centre and its dotted descendants match: "10" matches "10" and
        ' "10.02" but not "100". An empty CodEntidade adds no entity clause for either type.
        If TipoEntidade = "I" And CodEntidade <> "" Then
            strSQL = strSQL & "AND Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & FixString(CodEntidade) & "' OR Objectos.CodCenCst LIKE '" & FixString(CodEntidade & ".%") & "') "
        ElseIf TipoEntidade = "E" And CodEntidade <> "" Then
            strSQL = strSQL & "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & FixString(CodEntidade) & "' "
        End If
        ' The entity filter here comes from the arguments, not from the user's assignments; only
        ' the system restriction is taken from the user.
        If Utilizador.NroSistemas <> 0 Then
            strSQL = strSQL & "AND SistemasFunc.CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "' "
        End If

        Return CarregarArtigosObjeto(strSQL, Modulo)
    End Function
    ''' <summary>
    ''' Carrega Dados Básicos dos Artigos Aplicados
    ''' </summary>
    Private Function CarregarArtigosObjeto(ByVal Condicao As String, ByVal Modulo As String) As TreeNode
        Dim strSQL As String = String.Empty
        Dim objParametros As New DscParametros
        'Propriedades
        Dim objObjecto As New Properties With {.Produto = Produto}

        ' The root has an empty Tag. Its caption resource is chosen by Produto, with "AWW" and
        ' "AWWE" using F2969 and every other product F2968.
        Dim trnTipoObjectosArtigos As New TreeNode

        With trnTipoObjectosArtigos
            .Tag = ""
            .Text = LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2969", "F2968"))
            .ImageIndex = 2
            .SelectedImageIndex = 2
        End With

        ' Condicao is spliced between the joins and ORDER BY, so it must be empty or start with
        ' WHERE and end with a space. Ordering by type and then object adds the type nodes, and
        ' the objects within each type, in code order.
        strSQL = "SELECT DISTINCT Objectos.CodObjeto, Objectos.DscObjeto, Objectos.IndObjeto, Objectos.FlgManute, Objectos.CodTipObj, " & objParametros.DscTipObjecto(objObjecto.Idioma) & " FROM ((((Objectos LEFT JOIN TipObjeto ON Objectos.CodTipObj = TipObjeto.CodTipObj) LEFT JOIN CencustoFunc ON Objectos.CodCenCst = CencustoFunc.CodCenCst) LEFT JOIN ClienteFunc ON Objectos.CodCliNte = ClienteFunc.CodForNcd) LEFT JOIN SistemasFunc ON Objectos.CodSistem = SistemasFunc.CodSistem) " & Condicao & _
                "ORDER BY Objectos.CodTipObj, Objectos.CodObjeto"
        Using dtsObjectos As DataSet = BDSelect(strSQL)
            If dtsObjectos.Tables.Count <> 0 Then
                Try
                    'Criar a Estrutura em Arvore
                    For Each drwObjecto As DataRow In dtsObjectos.Tables(0).Rows
                        'Verificar a Existencia do Tipo de Objecto na BD
                        If Not drwObjecto.IsNull("CodTipObj") Then
                            If drwObjecto.Item("CodTipObj") <> "" Then
                                Dim trnTipoObjecto As TreeNode = trnTipoObjectosArtigos.Nodes.Cast(Of TreeNode)().FirstOrDefault(Function(a) a.Tag = drwObjecto.Item("CodTipObj"))

                                If trnTipoObjecto Is Nothing Then
                                    ' The type node text is the code followed by the language
                                    ' description from DscTipObjecto. The image index depends on
                                    ' whether Modulo is "Principal".
                                    trnTipoObjectosArtigos.Nodes.Add(New TreeNode With {.Tag = drwObjecto.Item("CodTipObj"), .Text = drwObjecto.Item("CodTipObj") & objParametros.DscTipObjecto(drwObjecto, objObjecto.Idioma, True), .ImageIndex = If(Modulo = "Principal", 52, 42), .SelectedImageIndex = If(Modulo = "Principal", 52, 42)})
                                End If
                            End If
                        End If
                        ' Second step: add the object under its type node. Because the first step
                        ' has just ensured that node, any row with non-empty type and object codes
                        ' finds it (trnObjecto holds the type node).
                        If Not drwObjecto.IsNull("CodTipObj") Then
                            If drwObjecto.Item("CodTipObj") <> "" Then
                                If Not drwObjecto.IsNull("CodObjeto") Then
                                    If drwObjecto.Item("CodObjeto") <> "" Then
                                        'Carrega o Objecto
                                        Dim trnObjecto As TreeNode = trnTipoObjectosArtigos.Nodes.Cast(Of TreeNode)().FirstOrDefault(Function(a) a.Tag = drwObjecto.Item("CodTipObj"))

                                        If trnObjecto IsNot Nothing Then
                                            Dim trnNodeObjecto As New TreeNode With {.Tag = drwObjecto.Item("CodObjeto")}

                                            trnNodeObjecto.Text = trnNodeObjecto.Tag _
                                                & If(Not drwObjecto.IsNull("DscObjeto") AndAlso drwObjecto.Item("DscObjeto") <> "", " - " & drwObjecto.Item("DscObjeto"), "")

                                            'Imagem
                                            If If(Not drwObjecto.IsNull("IndObjeto"), drwObjecto.Item("IndObjeto"), False) Then
                                                If If(Not drwObjecto.IsNull("FlgManute"), drwObjecto.Item("FlgManute"), False) Then
                                                    trnNodeObjecto.ImageIndex = 32
                                                    trnNodeObjecto.SelectedImageIndex = 32
                                                Else
                                                    trnNodeObjecto.ImageIndex = 10
                                                    trnNodeObjecto.SelectedImageIndex = 10
                                                End If
                                            Else
                                                If If(Not drwObjecto.IsNull("FlgManute"), drwObjecto.Item("FlgManute"), False) Then
                                                    trnNodeObjecto.ImageIndex = If(Modulo = "Principal", 45, 43)
                                                    trnNodeObjecto.SelectedImageIndex = If(Modulo = "Principal", 45, 43)
                                                Else
                                                    trnNodeObjecto.ImageIndex = 9
                                                    trnNodeObjecto.SelectedImageIndex = 9
                                                End If
                                            End If

                                            trnObjecto.Nodes.Add(trnNodeObjecto)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                Catch Ex As Exception
                    With New Erro
                        .Produto = Produto
                        .CodErro.Text = Ex.Message
                        .ShowDialog()
                    End With
                    dtsObjectos.Clear()
                    Return trnTipoObjectosArtigos
                End Try
            End If
            dtsObjectos.Clear()
        End Using

        'Procurar a informação dos Órgãos
        strSQL = "SELECT Objectos.CodTipObj, Auxpeca.CodObjeto, Auxpeca.UltAptOrg, " & objParametros.DscOrgao(objObjecto.Idioma) & " " & _
                "FROM ((Auxpeca LEFT JOIN Objectos ON Auxpeca.CodObjeto = Objectos.CodObjeto) LEFT JOIN Orgaos ON Auxpeca.UltAptOrg = Orgaos.UltAptOrg) " & _
                "WHERE Auxpeca.UltAptOrg IS NOT NULL " & _
                "GROUP BY Objectos.CodTipObj, Auxpeca.CodObjeto, Auxpeca.UltAptOrg, " & objParametros.DscOrgao(objObjecto.Idioma) & " " & _
                "ORDER BY Objectos.CodTipObj, Auxpeca.CodObjeto, Auxpeca.UltAptOrg, " & objParametros.DscOrgao(objObjecto.Idioma)
        Using dtsObjectos As DataSet = BDSelect(strSQL)
            If dtsObjectos.Tables.Count <> 0 Then
                Try
                    'Criar a Estrutura em Arvore
                    For Each drwObjecto As DataRow In dtsObjectos.Tables(0).Rows
                        'Verificar a Existencia do Tipo de Objecto na BD
                        If Not drwObjecto.IsNull("CodTipObj") Then
                            If drwObjecto.Item("CodTipObj") <> "" Then
                                Dim trnTipoObjecto As TreeNode = trnTipoObjectosArtigos.Nodes.Cast(Of TreeNode)().FirstOrDefault(Function(a) a.Tag = drwObjecto.Item("CodTipObj"))

                                If trnTipoObjecto IsNot Nothing Then
                                    If Not drwObjecto.IsNull("CodObjeto") Then
                                        If drwObjecto.Item("CodObjeto") <> "" Then
                                            ' Objects are looked up only under their own type
                                            ' node, so the same object code under another type
                                            ' does not match.
                                            Dim trnObjecto As TreeNode = trnTipoObjecto.Nodes.Cast(Of TreeNode)().FirstOrDefault(Function(a) a.Tag = drwObjecto.Item("CodObjeto"))

                                            If trnObjecto IsNot Nothing Then
                                                ' The organ node's Tag holds UltAptOrg, the value
                                                ' that Auxpeca and Orgaos are joined on.
                                                trnObjecto.Nodes.Add(New TreeNode With {.Tag = drwObjecto.Item("UltAptOrg"), .Text = objParametros.DscOrgao(drwObjecto, objObjecto.Idioma, False), .ImageIndex = 99, .SelectedImageIndex = 99})
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                Catch Ex As Exception
                    With New Erro
                        .Produto = Produto
                        .CodErro.Text = Ex.Message
                        .ShowDialog()
                    End With
                    dtsObjectos.Clear()
                    ' A failure in the organ pass still returns the complete type and object tree.
                    Return trnTipoObjectosArtigos
                End Try
            End If
            dtsObjectos.Clear()
        End Using

        Return trnTipoObjectosArtigos
    End Function

    ''' <summary>
    ''' Carrega Dados a Arvore do FMEA
    ''' </summary>
    Public Function CarregarArvoreFMEA(ByVal CodTipoObjeto As String, ByVal CodOrgao As String) As TreeNode
        Dim strSQL As String = String.Empty
        Dim objParametros As New DscParametros
        Dim lstTipoObjectos As New List(Of TreeNode)
        'Propriedades
        Dim objObjecto As New Properties With {.Produto = Produto}

        ' The FMEA root has no Tag. Its children are object-type nodes, each holding its organs.
        Dim trvFMEA As New TreeNode With {.Text = LoadString("F0247"),
                                          .ImageIndex = 0,
                                          .SelectedImageIndex = 0}

        ' With an empty CodTipoObjeto every type is listed; otherwise only that one type is.
        strSQL = "SELECT CodTipObj, " & objParametros.DscTipObjecto(objObjecto.Idioma) & " FROM TipObjeto " & If(Not String.IsNullOrEmpty(CodTipoObjeto), _
                    "WHERE CodTipObj = '" & FixString(CodTipoObjeto) & "' ", "") & _
                 "ORDER BY CodTipObj"
        Using dtsObjectos As DataSet = BDSelect(strSQL)
            If dtsObjectos.Tables.Count <> 0 Then
                Try
                    'Criar a Estrutura em Arvore
                    For Each drwObjecto As DataRow In dtsObjectos.Tables(0).Rows
                        If Not drwObjecto.IsNull("CodTipObj") Then
                            If drwObjecto.Item("CodTipObj") <> "" Then
                                lstTipoObjectos.Add(New TreeNode With {.Tag = drwObjecto.Item("CodTipObj"), .Text = drwObjecto.Item("CodTipObj") & objParametros.DscTipObjecto(drwObjecto, objObjecto.Idioma, True), .ImageIndex = 1, .SelectedImageIndex = 1})
                            End If
                        End If
                    Next
                    ' Nodes are gathered in a list and added in one AddRange. On error the catch
                    ' adds the nodes gathered so far, so the tree shows a partial set of types.
                    trvFMEA.Nodes.AddRange(lstTipoObjectos.ToArray)
                Catch Ex As Exception
                    With New Erro
                        .Produto = Produto
                        .CodErro.Text = Ex.Message
                        .ShowDialog()
                    End With
                    dtsObjectos.Clear()
                    trvFMEA.Nodes.AddRange(lstTipoObjectos.ToArray)
                    Return trvFMEA
                End Try
            End If
            dtsObjectos.Clear()
        End Using

        'Procurar a informação dos Órgãos
        strSQL = If(Not String.IsNullOrEmpty(CodTipoObjeto), "WHERE CodTipObj = '" & FixString(CodTipoObjeto) & "' ", "")
        If Not String.IsNullOrEmpty(CodOrgao) Then
            ' DscOrgao returns a column list that starts with Orgaos.CodOrgao_. When it is only
            ' that column, there is no description column and strDscOrgao becomes "". Otherwise
            ' removing the prefix leaves the description column expression.
            Dim strDscOrgao As String = objParametros.DscOrgao(objObjecto.Idioma)
            strDscOrgao = If(strDscOrgao <> "Orgaos.CodOrgao_", strDscOrgao.Replace("Orgaos.CodOrgao_, ", ""), "")

            ' CodOrgao is used as a LIKE pattern, so the caller may pass wildcards such as "%AB%".
            ' If a description column exists, an organ matches when its description matches, or
            ' when it has no description and its code matches; otherwise only the code is tested.
            ' The "(" opened here is closed at the end of each branch.
            strSQL = strSQL & If(strSQL = "", "WHERE (", "AND (") & _
                        If(strDscOrgao <> "", "((" & strDscOrgao & " IS NULL OR " & strDscOrgao & " = '') AND Orgaos.CodOrgao_ LIKE '" & FixString(CodOrgao) & "') OR " & strDscOrgao & " LIKE '" & FixString(CodOrgao) & "') ", "Orgaos.CodOrgao_ LIKE '" & FixString(CodOrgao) & "') ")
        End If
        ' Each condition piece ends with a space, so ORDER BY follows directly after it.
        strSQL = "SELECT UltAptOrg, CodTipObj, " & objParametros.DscOrgao(objObjecto.Idioma) & " " & _
                        "FROM Orgaos " & _
                        strSQL & _
                        "ORDER BY CodOrgao_"
        Using dtsOrgaos As DataSet = BDSelect(strSQL)
            If dtsOrgaos.Tables.Count <> 0 Then
                Try
                    'Criar a Estrutura em Arvore
                    For Each drwOrgao As DataRow In dtsOrgaos.Tables(0).Rows
                        ' Organs whose display text is empty are not shown.
                        If objParametros.DscOrgao(drwOrgao, objObjecto.Idioma, False) <> "" Then
                            If Not drwOrgao.IsNull("CodTipObj") Then
                                If drwOrgao.Item("CodTipObj") <> "" Then
                                    Dim trnTipoObjecto As TreeNode = trvFMEA.Nodes.Cast(Of TreeNode)().FirstOrDefault(Function(a) a.Tag = drwOrgao.Item("CodTipObj"))

                                    If trnTipoObjecto IsNot Nothing Then
                                        ' A null UltAptOrg gives Tag -1. An organ whose type node
                                        ' is missing is dropped.
                                        trnTipoObjecto.Nodes.Add(New TreeNode With {.ForeColor = Color.DarkBlue, .Tag = If(Not drwOrgao.IsNull("UltAptOrg"), drwOrgao.Item("UltAptOrg"), -1), .Text = objParametros.DscOrgao(drwOrgao, objObjecto.Idioma, False), .ImageIndex = 4, .SelectedImageIndex = 4})
                                    End If
                                End If
                            End If
                        End If
                    Next
                Catch Ex As Exception
                    With New Erro
                        .Produto = Produto
                        .CodErro.Text = Ex.Message
                        .ShowDialog()
                    End With
                    dtsOrgaos.Clear()
                    ' A failure while adding organs still returns every type node, with whatever
                    ' organs were added before the error.
                    Return trvFMEA
                End Try
            End If
            dtsOrgaos.Clear()
        End Using

        Return trvFMEA
    End Function

    ''' <summary>
    ''' Carrega os dados dos Centros de Custos
    ''' </summary>
    Public Function CarregarCentrosCusto() As DataSet
        Dim strSQL As String = String.Empty
        Dim objParametros As New DscParametros
        'Propriedades
        Dim objObjecto As New Properties With {.Produto = Produto}

        Dim dtsCentrosCusto As DataSet

        ' No active filter is applied. FlgActivo and CodCenPai are returned so that the caller can
        ' filter and build the hierarchy.
        strSQL = "SELECT CodCenCst, CodCenPai, " & objParametros.DscCentroCusto(objObjecto.Idioma) & ", FlgActivo " & _
                   "FROM Cencusto"
        ' The DataSet is returned without a Using block, so the caller owns it and is responsible
        ' for disposing it.
        dtsCentrosCusto = BDSelect(strSQL)

        Return dtsCentrosCusto
    End Function
End Class
