' Two stock checks replay an article's movements in date order with a running balance and return
' False once it drops below zero. On the way they rewrite each inventory-count movement so that
' its quantity equals the counted stock minus the balance, which makes each check a correction
' pass too. They read through BDSelect and write through BDActualizar. The registry routines work
' under HKEY_CURRENT_USER: each makes sure its key for the shared Produto exists, creating it
' under Software when missing, and most then add only the values that are absent. Key paths come
' from a Properties object that is given Produto before RegKeyPrincipal is read.
Partial Public Class Functions


    ''' <summary>
    ''' Returns True when the movements of one article in one warehouse never take the balance below
    ''' zero. Besides checking, it updates the QtdMovMto of every "I" movement it reaches, so
    ''' calling it changes stored data.
    ''' </summary>
    Public Function VerificarMovArtigo(ByVal CodArmazem As String, ByVal CodArtigo As String) As Boolean
        Dim SSQL As String = String.Empty
        ' Running balance. Each row changes it in the order the query returns the rows.
        Dim Quant As Double = 0
        Dim FlgArtLotes As Boolean = False
        Dim Pars(0) As Functions.Param
        ' Becomes True on the first negative balance or on any exception in the loop. The result
        ' is its negation.
        Dim InvErrado As Boolean = False

        ' First query: it only reads whether the article is lot-tracked, which decides both the
        ' join and the source of the counted stock below.
        SSQL = "SELECT FlgArtLot FROM Artigos WHERE CodArmaze = '" & FixString(CodArmazem) & "' AND CodArtigo = '" & FixString(CodArtigo) & "' "

        DS = BDSelect(SSQL)

        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    ' When no row is found, the flag is null, or the conversion fails, the
                    ' swallowed exception leaves FlgArtLotes False and the article is treated as
                    ' not lot-tracked.
                    FlgArtLotes = If(Not DS.Tables(0).Rows(0).IsNull("FlgArtLot"), DS.Tables(0).Rows(0)("FlgArtLot"), False)
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        ' For lot-tracked articles the inventory join also matches CodLotArt, so an inventory line
        ' counts only for its own lot. Otherwise any inventory line of the article for that count
        ' can match.
        If FlgArtLotes Then
            'SE O ARTIGO ESTA' DEFINIDO POR LOTES O CALCULO E FEITO APENAS POR LOTE
            SSQL = "SELECT Movimentos.UltMovMto, Movimentos.CodMovMto, Movimentos.QtdMovMto, Movimentos.FlgCnsLid, It_Inventario.QtdInvtar, Movimentos.QtdTotArt FROM (Movimentos LEFT JOIN It_Inventario ON Movimentos.UltInvTar = It_Inventario.UltInvTar AND Movimentos.CodArtigo = It_Inventario.CodArtigo AND Movimentos.CodLotArt = It_Inventario.CodLotArt) " & _
                   "WHERE Movimentos.CodArmaze = '" & FixString(CodArmazem) & "' " & _
                   "AND Movimentos.CodArtigo = '" & FixString(CodArtigo) & "' " & _
                   "ORDER BY Movimentos.DatMovMto, Movimentos.UltMovMto"
        Else
            'SE NAO, O CALCULO E FEITO PARA O ARTIGO INDEPENDENTEMENTE DO LOTE
            SSQL = "SELECT Movimentos.UltMovMto, Movimentos.CodMovMto, Movimentos.QtdMovMto, Movimentos.FlgCnsLid, It_Inventario.QtdInvtar, Movimentos.QtdTotArt FROM (Movimentos LEFT JOIN It_Inventario ON Movimentos.UltInvTar = It_Inventario.UltInvTar AND Movimentos.CodArtigo = It_Inventario.CodArtigo) " & _
                   "WHERE Movimentos.CodArmaze = '" & FixString(CodArmazem) & "' " & _
                   "AND Movimentos.CodArtigo = '" & FixString(CodArtigo) & "' " & _
                   "ORDER BY Movimentos.DatMovMto, Movimentos.UltMovMto"
        End If

        ' Rows come sorted by DatMovMto and then UltMovMto, so the balance follows date order, and
        ' movements on the same date follow their UltMovMto order.
        DS = BDSelect(SSQL)

        If DS.Tables.Count <> 0 Then
            Try
                For Each Row As DataRow In DS.Tables(0).Rows
                    ' Codes are upper-cased before comparison, so "t", "i" and "e" behave like
                    ' "T", "I" and "E". A null code falls through to the last branch, which adds
                    ' the quantity as stored.
                    If Not Row.IsNull("CodMovMto") AndAlso Row("CodMovMto").ToString.ToUpper = "T" Then
                        If Not Row.IsNull("QtdMovMto") AndAlso IsNumeric(Row("QtdMovMto")) Then
                            'SE FOI TRANSFERENCIA E SE É CONSUMIDA ASSUME QUE REPRESENTA UMA ENTREGA (DIMINUI O STOCK DO ARMAZEM ORIGINAL)
                            If Not Row.IsNull("FlgCnsLid") AndAlso CBool(Row("FlgCnsLid")) Then
                                ' CDec rounds the Double sum to 15 significant digits before it
                                ' goes back into Quant, so 0.1 + 0.2 is kept as 0.3 rather than
                                ' 0.30000000000000004. Without it, a tiny negative remainder could
                                ' set InvErrado.
                                Quant = CDec(Quant + CDbl(Row("QtdMovMto")))
                            Else
                                'SE NÃO É CONSUMIDA ASSUME QUE REPRESENTA UMA DEVOLUÇÃO A ARMAZEM (AUMENTA O STOCK DO ARMAZEM ORIGINAL)
                                Quant = CDec(Quant - CDbl(Row("QtdMovMto")))
                            End If
                        End If
                    ElseIf Not Row.IsNull("CodMovMto") AndAlso Row("CodMovMto").ToString.ToUpper = "I" Then
                        ' Lot-tracked articles take the counted stock from the movement's own
                        ' QtdTotArt, not from the joined inventory line.
                        If FlgArtLotes Then
                            If Not Row.IsNull("QtdTotArt") AndAlso IsNumeric(Row("QtdTotArt")) Then
                                If Not Row.IsNull("UltMovMto") Then
                                    Pars(0).Campo = "QtdMovMto"
                                    Pars(0).Tipo = DbType.Double
                                    ' Example: with a balance of 7 and QtdTotArt 10, the
                                    ' movement's QtdMovMto is rewritten to 3 and the balance
                                    ' becomes 10.
                                    Pars(0).Valor = CDec(CDbl(Row("QtdTotArt")) - Quant)
                                    ' The update is written at once, inside the loop. If a later
                                    ' row turns the balance negative, the rewrites already made
                                    ' stay stored.
                                    BDActualizar("Movimentos", Pars, "UltMovMto = " & Row("UltMovMto"))
                                End If
                                ' The counted figure replaces the balance outright. Movements
                                ' before it no longer affect later rows.
                                Quant = Row("QtdTotArt")
                            Else
                                ' With no numeric counted figure, the count is taken as zero.
                                ' Example: a balance of 4 rewrites the movement to -4 and resets
                                ' the balance to 0.
                                If Not Row.IsNull("UltMovMto") Then
                                    Pars(0).Campo = "QtdMovMto"
                                    Pars(0).Tipo = DbType.Double
                                    Pars(0).Valor = CDec(0 - Quant)
                                    BDActualizar("Movimentos", Pars, "UltMovMto = " & Row("UltMovMto"))
                                End If
                                Quant = 0
                            End If
                        Else
                            ' Articles that are not lot-tracked use QtdInvtar from the inventory
                            ' line joined through UltInvTar. When no inventory line matches, the
                            ' field is null and the zero-count branch below runs.
                            If Not Row.IsNull("QtdInvtar") AndAlso IsNumeric(Row("QtdInvtar")) Then
                                If Not Row.IsNull("UltMovMto") Then
                                    Pars(0).Campo = "QtdMovMto"
                                    Pars(0).Tipo = DbType.Double
                                    Pars(0).Valor = CDec(CDbl(Row("QtdInvtar")) - Quant)
                                    BDActualizar("Movimentos", Pars, "UltMovMto = " & Row("UltMovMto"))
                                End If
                                Quant = Row("QtdInvtar")
                            Else
                                If Not Row.IsNull("UltMovMto") Then
                                    Pars(0).Campo = "QtdMovMto"
                                    Pars(0).Tipo = DbType.Double
                                    Pars(0).Valor = CDec(0 - Quant)
                                    BDActualizar("Movimentos", Pars, "UltMovMto = " & Row("UltMovMto"))
                                End If
                                Quant = 0
                            End If
                        End If
                    ElseIf Not Row.IsNull("CodMovMto") AndAlso Row("CodMovMto").ToString.ToUpper = "E" Then
                        ' An "E" movement moves the stock only when FlgCnsLid is set and its quantity
                        ' is numeric; otherwise it is ignored.
                        If Not Row.IsNull("FlgCnsLid") AndAlso CBool(Row("FlgCnsLid")) AndAlso Not Row.IsNull("QtdMovMto") AndAlso IsNumeric(Row("QtdMovMto")) Then
                            Quant = CDec(Quant + CDbl(Row("QtdMovMto")))
                        End If
                    Else
                        ' Any other code adds QtdMovMto as stored, so the sign of the stored
                        ' quantity decides the direction. For example, a stored -2 lowers the
                        ' balance by 2.
                        If Not Row.IsNull("QtdMovMto") AndAlso IsNumeric(Row("QtdMovMto")) Then
                            Quant = CDec(Quant + CDbl(Row("QtdMovMto")))
                        End If
                    End If

                    ' The check runs after every row, including right after an "I" reset. The
                    ' first negative balance stops the loop, so later rows are neither checked nor
                    ' rewritten.
                    If Quant < 0 Then
                        InvErrado = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
                ' Any conversion or update error, such as a non-boolean FlgCnsLid, also makes the
                ' result False.
                InvErrado = True
            End Try
        End If
        DS.Clear()

        ' Returns True when there are no movements or none drives the stock below zero. An
        ' exception inside the loop ends it and the result is False.
        Return Not InvErrado
    End Function
    ''' <summary>
    ''' Same replay as VerificarMovArtigo, but over MovLotes for one lot. It takes the counted stock
    ''' only from the inventory line joined on the same lot and rewrites "I" rows in MovLotes by
    ''' UltMovLot.
    ''' </summary>
    Public Function VerificarMovArtigoLote(ByVal CodArmazem As String, ByVal CodArtigo As String, ByVal CodLote As String) As Boolean
        Dim SSQL As String = String.Empty
        Dim Quant As Double = 0
        Dim Pars(0) As Functions.Param
        Dim InvErrado As Boolean = False

        ' The WHERE clause adds CodLotArt, so only that lot's movements count. The order is
        ' DatMovMto and then UltMovLot.
        SSQL = "SELECT MovLotes.UltMovLot, MovLotes.CodMovMto, MovLotes.QtdMovMto, MovLotes.FlgCnsLid, It_Inventario.QtdInvTar FROM (MovLotes LEFT JOIN It_Inventario ON MovLotes.UltInvTar = It_Inventario.UltInvTar AND MovLotes.CodArtigo = It_Inventario.CodArtigo AND MovLotes.CodLotArt = It_Inventario.CodLotArt) " & _
               "WHERE MovLotes.CodArmaze = '" & FixString(CodArmazem) & "' " & _
               "AND MovLotes.CodArtigo = '" & FixString(CodArtigo) & "' " & _
               "AND MovLotes.CodLotArt = '" & FixString(CodLote) & "' " & _
               "ORDER BY MovLotes.DatMovMto, MovLotes.UltMovLot"

        DS = BDSelect(SSQL)

        If DS.Tables.Count <> 0 Then
            Try
                For Each Row As DataRow In DS.Tables(0).Rows
                    If Not Row.IsNull("CodMovMto") AndAlso Row("CodMovMto").ToString.ToUpper = "T" Then
                        If Not Row.IsNull("QtdMovMto") AndAlso IsNumeric(Row("QtdMovMto")) Then
                            'SE FOI TRANSFERENCIA E SE É CONSUMIDA ASSUME QUE REPRESENTA UMA ENTREGA (DIMINUI O STOCK DO ARMAZEM ORIGINAL)
                            If Not Row.IsNull("FlgCnsLid") AndAlso CBool(Row("FlgCnsLid")) Then
                                Quant = CDec(Quant + CDbl(Row("QtdMovMto")))
                            Else
                                'SE NÃO É CONSUMIDA ASSUME QUE REPRESENTA UMA DEVOLUÇÃO A ARMAZEM (AUMENTA O STOCK DO ARMAZEM ORIGINAL)
                                Quant = CDec(Quant - CDbl(Row("QtdMovMto")))
                            End If
                        End If
                    ElseIf Not Row.IsNull("CodMovMto") AndAlso Row("CodMovMto").ToString.ToUpper = "I" Then
                        ' Example: with a balance of 5 and a counted QtdInvTar of 2, the
                        ' movement's QtdMovMto becomes -3 and the balance becomes 2.
                        If Not Row.IsNull("QtdInvTar") AndAlso IsNumeric(Row("QtdInvTar")) Then
                            If Not Row.IsNull("UltMovLot") Then
                                Pars(0).Campo = "QtdMovMto"
                                Pars(0).Tipo = DbType.Double
                                Pars(0).Valor = CDec(CDbl(Row("QtdInvTar")) - Quant)
                                BDActualizar("MovLotes", Pars, "UltMovLot = " & Row("UltMovLot"))
                            End If
                            Quant = Row("QtdInvTar")
                        Else
                            ' With no counted figure on the joined line, the movement is set to
                            ' the negated balance and the balance restarts at 0.
                            If Not Row.IsNull("UltMovLot") Then
                                Pars(0).Campo = "QtdMovMto"
                                Pars(0).Tipo = DbType.Double
                                Pars(0).Valor = CDec(0 - Quant)
                                BDActualizar("MovLotes", Pars, "UltMovLot = " & Row("UltMovLot"))
                            End If
                            Quant = 0
                        End If
                    Else
                        ' There is no separate "E" case here. An "E" row falls into this branch
                        ' and adds its quantity whatever FlgCnsLid holds, unlike in
                        ' VerificarMovArtigo.
                        If Not Row.IsNull("QtdMovMto") AndAlso IsNumeric(Row("QtdMovMto")) Then
                            Quant = CDec(Quant + CDbl(Row("QtdMovMto")))
                        End If
                    End If

                    ' The first negative balance stops the loop, as in the article version.
                    If Quant < 0 Then
                        InvErrado = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
                InvErrado = True
            End Try
        End If
        DS.Clear()

        ' Returns True when the query returns no rows or the balance never goes negative.
        Return Not InvErrado
    End Function

    ''' <summary>
    ''' Makes sure the product's main registry key exists and fills in every missing setting with a
    ''' default, never overwriting one that is present except the engine value for codes ending in
    ''' E.
    ''' </summary>
    Public Sub VerificarRegistos()
        Dim POO As New Properties
        Dim Reg As New SetupRegistos
        Dim RegKey As Microsoft.Win32.RegistryKey

        POO.Produto = Produto

        ' These defaults apply unless the Setup subkey provides values. For example, Idioma stays
        ' 2 and MotorBD stays "JET" when the key is new.
        Reg.BaseDados = ""
        Reg.Idioma = 2
        Reg.LocRelatorios = ""
        Reg.MotorBD = "JET"
        Reg.Utilizador = ""

        ' The key is opened writable, and it returns Nothing when the key does not exist.
        RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal, True)

        If RegKey Is Nothing Then
            ' The subkey created under Software depends on Produto. Any code not listed here
            ' creates nothing.
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", True)
            If Produto = "AWW" Then
                RegKey.CreateSubKey("Cyberen\AutoWinWin").Close()
            ElseIf Produto = "AWWE" Then
                RegKey.CreateSubKey("Cyberen\AutoWinWin Express").Close()
            ElseIf Produto = "IWW" Then
                RegKey.CreateSubKey("Cyberen\InnWinWin").Close()
            ElseIf Produto = "IWWE" Then
                RegKey.CreateSubKey("Cyberen\InnWinWin Express").Close()
            ElseIf Produto = "MWW" Then
                RegKey.CreateSubKey("Cyberen\TorneLin").Close()
            ElseIf Produto = "MWWE" Then
                RegKey.CreateSubKey("Cyberen\TorneLin Express").Close()
            End If
            RegKey.Close()
        Else
            RegKey.Close()
            ' When the main key exists, values found in its Setup subkey become the defaults
            ' written to the main key below. A missing Setup subkey keeps the hard-coded defaults.
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal & "\" & "Setup", True)
            If RegKey IsNot Nothing Then
                With RegKey
                    If Not .GetValue("ini_basedados") Is Nothing Then
                        Reg.BaseDados = .GetValue("ini_basedados")
                    End If
                    Reg.Idioma = 2
                    ' ini_idioma is taken only when it is numeric. Otherwise Idioma stays 2.
                    If Not .GetValue("ini_idioma") Is Nothing AndAlso IsNumeric(.GetValue("ini_idioma")) Then
                        Reg.Idioma = .GetValue("ini_idioma")
                    End If
                    If Not .GetValue("ini_LocRpt") Is Nothing Then
                        Reg.LocRelatorios = .GetValue("ini_LocRpt")
                    End If
                    If Not .GetValue("ini_MotorBD") Is Nothing Then
                        Reg.MotorBD = .GetValue("ini_MotorBD")
                    End If
                    If Not .GetValue("ini_Utilizador") Is Nothing Then
                        Reg.Utilizador = .GetValue("ini_Utilizador")
                    End If
                End With
                RegKey.Close()
            End If
        End If

        ' The main key is opened again for writing. If it is still missing, for example because
        ' Produto matched no creation branch, no value is written.
        RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal, True)
        If RegKey IsNot Nothing Then
            ' Every value below follows the same rule: it is written only when absent, so settings
            ' the user already has are kept.
            If RegKey.GetValue("ini_MotorBD") Is Nothing Then
                RegKey.SetValue("ini_MotorBD", Reg.MotorBD)
            End If

            ' For codes ending in E the engine is forced to "JET" on every call, even when another
            ' value was saved. This comparison runs after the value was guaranteed to exist.
            If (Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE") AndAlso RegKey.GetValue("ini_MotorBD") <> "JET" Then
                RegKey.SetValue("ini_MotorBD", "JET")
            End If

            If RegKey.GetValue("ini_basedados") Is Nothing Then
                RegKey.SetValue("ini_basedados", Reg.BaseDados)
            End If

            If RegKey.GetValue("ini_Servidor") Is Nothing Then
                RegKey.SetValue("ini_Servidor", "")
            End If

            If RegKey.GetValue("ini_SqlBasedados") Is Nothing Then
                RegKey.SetValue("ini_SqlBasedados", "")
            End If

            If RegKey.GetValue("ini_SqlSecurity") Is Nothing Then
                ' Integer defaults are stored as REG_DWORD and string defaults as REG_SZ. Code
                ' that later reads these values must expect those types.
                RegKey.SetValue("ini_SqlSecurity", 0)
            End If

            If RegKey.GetValue("ini_SqlUser") Is Nothing Then
                RegKey.SetValue("ini_SqlUser", "")
            End If

            If RegKey.GetValue("ini_SqlPassword") Is Nothing Then
                RegKey.SetValue("ini_SqlPassword", "")
            End If

            If RegKey.GetValue("ini_ProvedorSql") Is Nothing Then
                RegKey.SetValue("ini_ProvedorSql", 0)
            End If

            If RegKey.GetValue("ini_idioma") Is Nothing Then
                RegKey.SetValue("ini_idioma", Reg.Idioma)
            End If

            If RegKey.GetValue("ini_LocRpt") Is Nothing Then
                RegKey.SetValue("ini_LocRpt", Reg.LocRelatorios)
            End If

            If RegKey.GetValue("ini_Manual") Is Nothing Then
                RegKey.SetValue("ini_Manual", "")
            End If

            If RegKey.GetValue("ini_UltModulo") Is Nothing Then
                RegKey.SetValue("ini_UltModulo", 0)
            End If

            If RegKey.GetValue("ini_ModoObj") Is Nothing Then
                RegKey.SetValue("ini_ModoObj", 0)
            End If

            If RegKey.GetValue("ini_ModoTVObj") Is Nothing Then
                RegKey.SetValue("ini_ModoTVObj", 0)
            End If

            If RegKey.GetValue("ini_ModoVer") Is Nothing Then
                RegKey.SetValue("ini_ModoVer", 0)
            End If

            If RegKey.GetValue("ini_Utilizador") Is Nothing Then
                RegKey.SetValue("ini_Utilizador", Reg.Utilizador)
            End If

            If RegKey.GetValue("ini_NotPed") Is Nothing Then
                RegKey.SetValue("ini_NotPed", 1)
            End If

            If RegKey.GetValue("ini_LegPed") Is Nothing Then
                RegKey.SetValue("ini_LegPed", 1)
            End If

            If RegKey.GetValue("ini_DefArmaze") Is Nothing Then
                RegKey.SetValue("ini_DefArmaze", "")
            End If

            If RegKey.GetValue("ini_UltVerDat") Is Nothing Then
                RegKey.SetValue("ini_UltVerDat", "")
            End If

            If RegKey.GetValue("ini_SCPrincipal") Is Nothing Then
                ' Like the other defaults, 280 is written only when ini_SCPrincipal is absent.
                RegKey.SetValue("ini_SCPrincipal", 280)
            End If

            If RegKey.GetValue("ini_GrpOT") Is Nothing Then
                RegKey.SetValue("ini_GrpOT", 0)
            End If
            RegKey.Close()

        End If
    End Sub

    ''' <summary>
    ''' Ensures the GesMaobra subkey exists and has an ini_Utilizador value. When the subkey is
    ''' first created, the value is seeded from the Setup subkey.
    ''' </summary>
    Public Sub VerificarRegistosGesMaobra()
        Dim POO As New Properties
        Dim Reg As New SetupRegistos
        Dim RegKey As Microsoft.Win32.RegistryKey

        POO.Produto = Produto

        Reg.Utilizador = ""

        RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal & "\GesMaobra", True)

        If RegKey Is Nothing Then
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", True)
            ' Only three product codes create the subkey. For other codes the reopen below can
            ' return Nothing, and the write step is then skipped.
            If Produto = "AWW" Then
                RegKey.CreateSubKey("Cyberen\AutoWinWin\GesMaobra").Close()
            ElseIf Produto = "IWW" Then
                RegKey.CreateSubKey("Cyberen\InnWinWin\GesMaobra").Close()
            ElseIf Produto = "MWW" Then
                RegKey.CreateSubKey("Cyberen\TorneLin\GesMaobra").Close()
            End If
            RegKey.Close()

            ' Setup is opened read-only, since it is only used to copy the current user name.
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal & "\" & "Setup", False)
            If RegKey IsNot Nothing Then
                If Not RegKey.GetValue("ini_Utilizador") Is Nothing Then
                    Reg.Utilizador = RegKey.GetValue("ini_Utilizador")
                End If
                RegKey.Close()
            End If

            ' The newly created subkey is reopened writable so the value can be written below.
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal & "\GesMaobra", True)
        End If

        If Not RegKey Is Nothing Then
            ' When the subkey already existed but lacks ini_Utilizador, Reg.Utilizador is still
            ' the empty string, because Setup is read only in the creation branch.
            If RegKey.GetValue("ini_Utilizador") Is Nothing Then
                RegKey.SetValue("ini_Utilizador", Reg.Utilizador)
            End If
            RegKey.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same create-and-seed pattern for the Pedidos subkey. It also adds ini_Ferr and ini_Legend,
    ''' each defaulting to 1 when missing.
    ''' </summary>
    Public Sub VerificarRegistosPedMan()
        Dim POO As New Properties
        Dim Reg As New SetupRegistos
        Dim RegKey As Microsoft.Win32.RegistryKey

        POO.Produto = Produto

        Reg.Utilizador = ""

        RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal & "\Pedidos", True)

        If RegKey Is Nothing Then
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", True)
            If Produto = "AWW" Then
                RegKey.CreateSubKey("Cyberen\AutoWinWin\Pedidos").Close()
            ElseIf Produto = "IWW" Then
                RegKey.CreateSubKey("Cyberen\InnWinWin\Pedidos").Close()
            ElseIf Produto = "MWW" Then
                RegKey.CreateSubKey("Cyberen\TorneLin\Pedidos").Close()
            End If
            RegKey.Close()

            ' The user name is copied from Setup only when the subkey had to be created.
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal & "\" & "Setup", False)
            If RegKey IsNot Nothing Then
                If Not RegKey.GetValue("ini_Utilizador") Is Nothing Then
                    Reg.Utilizador = RegKey.GetValue("ini_Utilizador")
                End If
                RegKey.Close()
            End If

            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal & "\Pedidos", True)
        End If

        If Not RegKey Is Nothing Then
            If RegKey.GetValue("ini_Utilizador") Is Nothing Then
                RegKey.SetValue("ini_Utilizador", Reg.Utilizador)
            End If

            ' Existing values are left as they are. Only missing ones get 1.
            If RegKey.GetValue("ini_Ferr") Is Nothing Then
                RegKey.SetValue("ini_Ferr", 1)
            End If

            If RegKey.GetValue("ini_Legend") Is Nothing Then
                RegKey.SetValue("ini_Legend", 1)
            End If
            RegKey.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the ReqCmp subkey, with the same three defaults as the Pedidos routine.
    ''' </summary>
    Public Sub VerificarRegistosReqCmp()
        Dim POO As New Properties
        Dim Reg As New SetupRegistos
        Dim RegKey As Microsoft.Win32.RegistryKey

        POO.Produto = Produto

        Reg.Utilizador = ""

        RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal & "\ReqCmp", True)

        If RegKey Is Nothing Then
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", True)
            If Produto = "AWW" Then
                RegKey.CreateSubKey("Cyberen\AutoWinWin\ReqCmp").Close()
            ElseIf Produto = "IWW" Then
                RegKey.CreateSubKey("Cyberen\InnWinWin\ReqCmp").Close()
            ElseIf Produto = "MWW" Then
                RegKey.CreateSubKey("Cyberen\TorneLin\ReqCmp").Close()
            End If
            RegKey.Close()

            ' Setup is read only in the branch where the subkey was missing, so an existing subkey
            ' without ini_Utilizador gets an empty string.
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal & "\" & "Setup", False)
            If RegKey IsNot Nothing Then
                If Not RegKey.GetValue("ini_Utilizador") Is Nothing Then
                    Reg.Utilizador = RegKey.GetValue("ini_Utilizador")
                End If
                RegKey.Close()
            End If

            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal & "\ReqCmp", True)
        End If

        If Not RegKey Is Nothing Then
            If RegKey.GetValue("ini_Utilizador") Is Nothing Then
                RegKey.SetValue("ini_Utilizador", Reg.Utilizador)
            End If

            If RegKey.GetValue("ini_Ferr") Is Nothing Then
                RegKey.SetValue("ini_Ferr", 1)
            End If

            If RegKey.GetValue("ini_Legend") Is Nothing Then
                RegKey.SetValue("ini_Legend", 1)
            End If
            RegKey.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the ReqMat subkey, with the same three defaults.
    ''' </summary>
    Public Sub VerificarRegistosReqMat()
        Dim POO As New Properties
        Dim Reg As New SetupRegistos
        Dim RegKey As Microsoft.Win32.RegistryKey

        POO.Produto = Produto

        Reg.Utilizador = ""

        RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal & "\ReqMat", True)

        If RegKey Is Nothing Then
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", True)
            If Produto = "AWW" Then
                RegKey.CreateSubKey("Cyberen\AutoWinWin\ReqMat").Close()
            ElseIf Produto = "IWW" Then
                RegKey.CreateSubKey("Cyberen\InnWinWin\ReqMat").Close()
            ElseIf Produto = "MWW" Then
                RegKey.CreateSubKey("Cyberen\TorneLin\ReqMat").Close()
            End If
            RegKey.Close()

            ' Setup is opened read-only here, only to copy ini_Utilizador into the new subkey.
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal & "\" & "Setup", False)
            If RegKey IsNot Nothing Then
                If Not RegKey.GetValue("ini_Utilizador") Is Nothing Then
                    Reg.Utilizador = RegKey.GetValue("ini_Utilizador")
                End If
                RegKey.Close()
            End If

            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal & "\ReqMat", True)
        End If

        If Not RegKey Is Nothing Then
            If RegKey.GetValue("ini_Utilizador") Is Nothing Then
                RegKey.SetValue("ini_Utilizador", Reg.Utilizador)
            End If

            If RegKey.GetValue("ini_Ferr") Is Nothing Then
                RegKey.SetValue("ini_Ferr", 1)
            End If

            If RegKey.GetValue("ini_Legend") Is Nothing Then
                RegKey.SetValue("ini_Legend", 1)
            End If
            RegKey.Close()
        End If
    End Sub

    ''' <summary>
    ''' Only makes sure the RegAbast subkey exists and writes no values.
    ''' </summary>
    Public Sub VerificarRegistosRegAbastecimento()
        Dim POO As New Properties
        Dim RegKey As Microsoft.Win32.RegistryKey

        POO.Produto = Produto

        RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal & "\RegAbast", True)

        If RegKey Is Nothing Then
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", True)
            ' Only three product codes create the subkey. Other codes leave it missing.
            If Produto = "AWW" Then
                RegKey.CreateSubKey("Cyberen\AutoWinWin\RegAbast").Close()
            ElseIf Produto = "IWW" Then
                RegKey.CreateSubKey("Cyberen\InnWinWin\RegAbast").Close()
            ElseIf Produto = "MWW" Then
                RegKey.CreateSubKey("Cyberen\TorneLin\RegAbast").Close()
            End If
        End If
        ' Closes whichever key is held: the existing RegAbast subkey, or the Software key used to
        ' create it.
        If RegKey IsNot Nothing Then RegKey.Close()
    End Sub

    ''' <summary>
    ''' Only makes sure the RegMaobra subkey exists, following the same steps as the RegAbast
    ''' routine.
    ''' </summary>
    Public Sub VerificarRegistosRegMaobra()
        Dim POO As New Properties
        Dim RegKey As Microsoft.Win32.RegistryKey

        POO.Produto = Produto

        RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(POO.RegKeyPrincipal & "\RegMaobra", True)

        If RegKey Is Nothing Then
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", True)
            If Produto = "AWW" Then
                RegKey.CreateSubKey("Cyberen\AutoWinWin\RegMaobra").Close()
            ElseIf Produto = "IWW" Then
                RegKey.CreateSubKey("Cyberen\InnWinWin\RegMaobra").Close()
            ElseIf Produto = "MWW" Then
                RegKey.CreateSubKey("Cyberen\TorneLin\RegMaobra").Close()
            End If
        End If
        ' Closes either the RegMaobra subkey or the Software parent key, depending on the branch
        ' taken.
        If RegKey IsNot Nothing Then RegKey.Close()
    End Sub

End Class
