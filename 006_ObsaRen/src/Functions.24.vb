Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Public Class Functions

    ''' <summary>
    ''' Testar a existência do domínio
    ''' </summary>
    ''' <param name="Dominio">Nome do domínio</param>
    ''' <returns>True - Existe Domínio / False - Não Existe Domínio</returns>
    Function TestarDominio(ByVal Dominio As String) As Boolean
        Try
            ' Creating a domain context throws when the domain cannot be reached, which is read as
            ' not existing. The context is disposed straight away.
            Using TestDomain As New System.DirectoryServices.AccountManagement.PrincipalContext(System.DirectoryServices.AccountManagement.ContextType.Domain, Dominio)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Testar a existência da Localização da Base de Dados Express
    ''' </summary>
    ''' <param name="DataBase">Localização da Base de Dados</param>
    ''' <returns>True - Existe / False - Não Existe</returns>
    Function TestarLocBDExpress(ByVal DataBase As String) As Boolean
        Dim LetraUnidade As String = ""
        Dim Drivers As DriveInfo()

        'Lê a letra da unidade
        If DataBase.IndexOf("\") <> -1 Then
            ' The drive part keeps its backslash, so "C:\Data\db.mdf" gives "C:\", the same form
            ' DriveInfo.Name uses. The comparison ignores case, so "c:\" also matches, and
            ' a UNC path gives "\" and fails.
            LetraUnidade = DataBase.Substring(0, DataBase.IndexOf("\") + 1)

            'Recebe as informações de todas as unidades
            Drivers = IO.DriveInfo.GetDrives()

            'Testa a letra da unidade
            For Each Drive As DriveInfo In Drivers
                'Testa a letra da unidade e a respectiva existecia e tipo
                If String.Equals(Drive.Name, LetraUnidade, StringComparison.OrdinalIgnoreCase) AndAlso Drive.DriveType = DriveType.Fixed Then
                    ' Only a fixed drive counts; the same letter on a network or removable drive
                    ' returns False.
                    Return True
                End If
            Next
        End If

        'Não existe
        Return False
    End Function

    ''' <summary>
    ''' Constrói o título da TelaPrincipal
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks>String</remarks>
    Function TituloJanelaPrincipal() As String
        Dim CPConfig As New Properties With {.Produto = Produto}
        Dim Ret As String = String.Empty

        ' For Access, only the file name is shown, and only if the file exists. For SQL Server,
        ' the server and database are shown. Any other engine gets no prefix.
        If CPConfig.MotorBD = "JET" Then
            'Access
            Dim Arq As New FileInfo(CPConfig.NomeBD)

            If Arq.Exists Then
                Ret = Arq.Name & " - "
            End If
        ElseIf CPConfig.MotorBD = "SQL" Then
            'SQL Server
            Ret = CPConfig.NomeServer & " - " & CPConfig.NomeBD & " - "
        End If

        ' An unrecognised product code leaves only the database prefix, ending in " - ".
        If Produto = "AWW" Then
            Ret &= "AutoWinWin"
        ElseIf Produto = "AWWE" Then
            Ret &= "AutoWinWin Express"
        ElseIf Produto = "IWW" Then
            Ret &= "InnWinWin"
        ElseIf Produto = "IWWE" Then
            Ret &= "InnWinWin Express"
        ElseIf Produto = "MWW" Then
            Ret &= "TorneLin"
        ElseIf Produto = "MWWE" Then
            Ret &= "TorneLin Express"
        End If

        Return Ret
    End Function

    ''' <summary>
    ''' Valida o Email
    ''' </summary>
    ''' <param name="Mail">Email</param>
    ''' <returns>Ret - Email Válido (True), Inválido (False)</returns>
    Function ValidarEMail(ByVal Mail As String) As Boolean
        ' Accepts one address, or several separated by single semicolons, with an optional
        ' trailing semicolon. The lookahead rejects ";;", and the last label must have 2 to 9 word
        ' characters.
        Dim Regex As New Regex("^[\w-\._\+%]+@(?:[\w-]+\.)+[\w]{2,9};{0,1}(;(?!;)[\w-\._\+%]+@(?:[\w-]+\.)+[\w]{2,9};{0,1})*$")
        ' Only outer spaces are trimmed, so a space after a semicolon fails. Nothing throws on
        ' Trim.
        Return Regex.IsMatch(Mail.Trim)
    End Function

    ''' <summary>
    ''' Valida Números Unitariamente
    ''' </summary>
    ''' <param name="Numero">Teclas informadas</param>
    ''' <returns>Números Válidos</returns>
    Function ValidarNumero(ByVal Numero As String) As String
        Dim NumeroDecimal As String = Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator '= Has da Língua Activa.

        ' The key passes if it is found in this list, including four control characters; any other
        ' key becomes an empty string. Because this is a substring search, an empty string or a
        ' run such as "12" also passes.
        If ("0" & "1" & "2" & "3" & "4" & "5" & "6" & "7" & "8" & "9" & "." & "," & ChrW(4) & ChrW(8) & ChrW(13) & ChrW(19)).IndexOf(Numero) = -1 Then
            Numero = ""
        ElseIf Numero = "." Or Numero = "," Then
            ' Either separator key becomes the current culture's decimal separator, so "." becomes
            ' "," under a Portuguese culture.
            Numero = NumeroDecimal
        End If
        Return Numero
    End Function

    ''' <summary>
    ''' Validar Números Inteiros 
    ''' </summary>
    ''' <param name="Numero">Números</param>
    ''' <returns>String</returns>
    Function ValidarNumeroInteiro(ByVal Numero As String) As String
        ' The same list without separators, so "." and "," are rejected.
        If ("0" & "1" & "2" & "3" & "4" & "5" & "6" & "7" & "8" & "9" & ChrW(4) & ChrW(8) & ChrW(13) & ChrW(19)).IndexOf(Numero) <> -1 Then
            Return Numero
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Valida Números Unitariamente na opção negativo
    ''' </summary>
    ''' <param name="Numero">Teclas informadas</param>
    ''' <returns>Números Válidos</returns>
    Function ValidarNumeroNegativo(ByVal Numero As String) As String
        Dim NumeroDecimal As String = Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator

        ' Same as ValidarNumero with "-" also allowed. Where the minus falls in the number is not
        ' checked here.
        If ("0" & "1" & "2" & "3" & "4" & "5" & "6" & "7" & "8" & "9" & "." & "," & "-" & ChrW(4) & ChrW(8) & ChrW(13) & ChrW(19)).IndexOf(Numero) = -1 Then
            Numero = ""
        ElseIf Numero = "." Or Numero = "," Then
            Numero = NumeroDecimal
        End If
        Return Numero
    End Function

    ''' <summary>
    ''' Validar a Palavra Passe
    ''' </summary>
    ''' <param name="PalavraPasse">Palavra Passe</param>
    ''' <returns>Validar - True / Não Validar - False</returns>
    Function ValidarPalavraPasse(ByVal PalavraPasse As String) As Boolean
        ' Passes only with 12 or more characters, all drawn from unaccented letters, digits and
        ' the listed symbols, and with at least three of the four classes: upper, lower, digit,
        ' symbol. A space or accented letter fails it.
        Dim Regex As New Regex("^(?=.{12,})((?=.*[0-9])(?=.*[a-z])(?=.*[A-Z])|(?=.*[0-9])(?=.*[a-z])(?=.*[\-!@#$%^&*?_~()])|(?=.*[0-9])(?=.*[A-Z])(?=.*[\-!@#$%^&*?_~()])|(?=.*[a-z])(?=.*[A-Z])(?=.*[\-!@#$%^&*?_~()]))[a-zA-Z0-9\-!@#$%^&*?_~()]+$")
        Return Regex.IsMatch(PalavraPasse)
    End Function

    ''' <summary>
    ''' Scores strength from 0 to 100. Length and character variety add to the score; repeats, runs
    ''' of one class and three-character sequences deduct. Unlike ValidarPalavraPasse, it accepts
    ''' any character; ones outside the listed symbols just earn nothing.
    ''' </summary>
    Function ValidarPalavraPasseResultado(ByVal PalavraPasse As String) As Double
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim Penalizacao As Double = 0
        Dim Requisitos As Double = 0
        Dim Correspondencia As Double = 0
        Dim RepMaiscula As Boolean = False
        Dim MaiscCon As Double = 0
        Dim MinuscCon As Double = 0
        Dim NumberCon As Double = 0
        Dim Seq3char As Double = 0
        Dim Seq3Num As Double = 0
        Dim Seq3Simb As Double = 0
        Dim Numeros As Double = 0
        Dim Simbolos As Double = 0
        Dim TamResult As Double = 0
        Dim LetrMaiusc As Double = 0
        Dim LetrMinusc As Double = 0
        Dim NumC As Double = 0
        Dim SimC As Double = 0
        Dim Result As Double

        'Definições Iniciais
        TamResult = PalavraPasse.Length * 4

        'Requisito A: 12 ou mais caracteres:
        If PalavraPasse.Length >= 12 Then
            Requisitos = Requisitos + 1
        End If

        'Verificar Tipos de Caracteres
        For Each c As Char In PalavraPasse.ToCharArray
            'Maiusculas
            If Char.IsUpper(c) Then
                LetrMaiusc = LetrMaiusc + 1
            End If

            'Minusculas
            If Char.IsLower(c) Then
                LetrMinusc = LetrMinusc + 1
            End If

            'Numericos
            If Char.IsNumber(c) Then
                NumC = NumC + 1
            End If

            'Simbolos
            If "!@#$%^&*?_~-()".IndexOf(c) <> -1 Then
                SimC = SimC + 1
            End If
        Next

        'Verificar Caracteres repetidos
        For x = 0 To PalavraPasse.Length - 1
            RepMaiscula = False
            For y = 0 To PalavraPasse.Length - 1
                If PalavraPasse(x) = PalavraPasse(y) And x <> y Then
                    RepMaiscula = True
                    ' Each other position holding the same character adds Length divided by the
                    ' distance between them, so close repeats cost more. x <> y keeps the divisor
                    ' nonzero. In "aa" the first pass adds 2/1 = 2.
                    Penalizacao = Penalizacao + (Math.Abs(PalavraPasse.Length / (y - x)))
                End If
            Next

            If RepMaiscula = True Then
                Correspondencia = Correspondencia + 1
                ' Once every character has repeated, this divisor would be zero, so the penalty is
                ' only rounded.
                If PalavraPasse.Length - Correspondencia <> 0 Then
                    ' After each repeating character, the running penalty is divided by the number
                    ' of characters not yet counted as repeats and rounded up. For "aa" this gives
                    ' 2/(2-1) = 2. The second pass adds 2 more, and with nothing left the Else
                    ' branch keeps 4.
                    Penalizacao = Math.Ceiling(Penalizacao / (PalavraPasse.Length - Correspondencia))
                Else '=0
                    Penalizacao = Math.Ceiling(Penalizacao)
                End If
            End If

            'Verificar Maiusculas Consecutivas
            If Char.IsUpper(PalavraPasse(x)) And x <> PalavraPasse.Length - 1 AndAlso Char.IsUpper(PalavraPasse(x + 1)) Then
                MaiscCon += 1
            End If

            'Verificar Minusculas Consecutivas
            If Char.IsLower(PalavraPasse(x)) And x <> PalavraPasse.Length - 1 AndAlso Char.IsLower(PalavraPasse(x + 1)) Then
                MinuscCon += 1
            End If

            'Verificar Numeros Consecutivos
            If Char.IsNumber(PalavraPasse(x)) And x <> PalavraPasse.Length - 1 AndAlso Char.IsNumber(PalavraPasse(x + 1)) Then
                NumberCon += 1
            End If
        Next

        'Verificar Sequencia de Letras (abc)
        For x = 0 To "abcdefghijklmnopqrstuvwxyz".Length - 1
            ' Only starts with three letters left are used. Each triple counts once, whether found
            ' forward or reversed, however often it appears.
            If "abcdefghijklmnopqrstuvwxyz".Substring(x).Length >= 3 Then
                '1ª Inverter substringl original, obtendo uma nova String
                Dim Esquerda As String = "abcdefghijklmnopqrstuvwxyz".Substring(x, 3)
                Dim Direita As String = StrReverse(Esquerda)

                '2ª Comparar a sequência extraída com a sequência Original e com a sequência Invertida
                If PalavraPasse.ToLower.IndexOf(Esquerda) <> -1 Or PalavraPasse.ToLower.IndexOf(Direita) <> -1 Then
                    Seq3char += 1
                End If
            End If
        Next

        'Verificar Sequencia de Letras (123)
        For x = 0 To "01234567890".Length - 1
            If "01234567890".Substring(x).Length >= 3 Then
                '1ª Inverter substringl original, obtendo uma nova String
                Dim Esquerda As String = "01234567890".Substring(x, 3)
                Dim Direita As String = StrReverse(Esquerda)

                '2ª Comparar a sequência extraída com a sequência Original e com a sequência Invertida
                If PalavraPasse.ToLower.IndexOf(Esquerda) <> -1 Or PalavraPasse.ToLower.IndexOf(Direita) <> -1 Then
                    Seq3Num += 1
                End If
            End If
        Next

        'Verificar Sequencia de Letras (!@#)
        For x = 0 To "!@#$%^&*?_~-()".Length - 1
            If "!@#$%^&*?_~-()".Substring(x).Length >= 3 Then
                '1ª Inverter substringl original, obtendo uma nova String
                Dim Esquerda As String = "!@#$%^&*?_~-()".Substring(x, 3)
                Dim Direita As String = StrReverse(Esquerda)

                '2ª Comparar a sequência extraída com a sequência Original e com a sequência Invertida
                If PalavraPasse.ToLower.IndexOf(Esquerda) <> -1 Or PalavraPasse.ToLower.IndexOf(Direita) <> -1 Then
                    Seq3Simb += 1
                End If
            End If
        Next

        'Verificar Números e Símbolos no Centro
        If PalavraPasse.Length >= 3 Then
            For Each c As Char In PalavraPasse.Substring(1, PalavraPasse.Length - 2).ToCharArray
                'Verificar Números
                If Char.IsNumber(c) Then
                    Numeros += 1
                End If

                'Verificar Simbolos
                If "!@#$%^&*?_~-()".IndexOf(c) <> -1 Then
                    Simbolos += 1
                End If
            Next
        End If

        'Calcular resultado
        'Building the Result
        If LetrMaiusc <> 0 Then
            TamResult = TamResult + ((PalavraPasse.Length - LetrMaiusc) * 2)
            Requisitos += 1
        End If
        If LetrMinusc <> 0 Then
            TamResult = TamResult + ((PalavraPasse.Length - LetrMinusc) * 2)
            Requisitos += 1
        End If
        ' Digits score only alongside a letter or symbol, so an all-digit password gets none of
        ' this.
        If NumC <> 0 And (LetrMaiusc <> 0 Or LetrMinusc <> 0 Or SimC <> 0) Then
            TamResult = TamResult + (NumC * 4)
            Requisitos += 1
        End If
        If SimC <> 0 Then
            TamResult = TamResult + (SimC * 6)
            Requisitos += 1
        End If
        If Numeros <> 0 Or Simbolos <> 0 Then
            TamResult = TamResult + ((Numeros + Simbolos) * 2)
        End If
        ' Needs four of the five requirements: 12 or more characters, upper case, lower case,
        ' digit alongside something else, and symbol.
        If Requisitos >= 4 Then
            TamResult = TamResult + (Requisitos * 2)
        End If

        'Deducting from the Result
        If (LetrMaiusc <> 0 Or LetrMinusc <> 0) And NumC = 0 And SimC = 0 Then
            TamResult = TamResult - PalavraPasse.Length
        End If
        If LetrMaiusc = 0 And LetrMinusc = 0 And SimC = 0 And NumC <> 0 Then
            TamResult = TamResult - PalavraPasse.Length
        End If
        If Correspondencia <> 0 Then
            TamResult = TamResult - Penalizacao
        End If
        If MaiscCon <> 0 Then
            TamResult = TamResult - (MaiscCon * 2)
        End If
        If MinuscCon <> 0 Then
            TamResult = TamResult - (MinuscCon * 2)
        End If
        If NumberCon <> 0 Then
            TamResult = TamResult - (NumberCon * 2)
        End If
        If Seq3char <> 0 Then
            TamResult = TamResult - (Seq3char * 3)
        End If
        If Seq3Num <> 0 Then
            TamResult = TamResult - (Seq3Num * 3)
        End If
        If Seq3Simb <> 0 Then
            TamResult = TamResult - (Seq3Simb * 3)
        End If

        'Normalizing the Result
        If TamResult > 100 Then
            TamResult = 100
        ElseIf TamResult < 0 Then
            TamResult = 0
        End If

        'Return the Result
        Result = TamResult
        Return Result
    End Function

    ''' <summary>
    ''' Validar Texto para Impressão
    ''' </summary>
    ''' <param name="Texto">Texto recebido</param>
    ''' <returns>Texto Final</returns>
    Function ValidarTextoImpressão(ByVal Texto As String) As String
        Dim resultadof As String

        ' The reverse of ValidarTextoPesquisa: % becomes *, and * is appended unless the text
        ' already starts or ends with one, so "pump" becomes "pump*".
        Texto = Texto.Trim.Replace("%", "*")

        If Texto.StartsWith("*") = False And Texto.EndsWith("*") = False Then
            resultadof = Texto & "*"
        Else
            resultadof = Texto
        End If

        Return resultadof
    End Function

    ''' <summary>
    ''' Validar Texto para Pesquisa na Base de Dados
    ''' </summary>
    ''' <param name="Texto">Texto recebido</param>
    ''' <returns>Texto Final</returns>
    Function ValidarTextoPesquisa(ByVal Texto As String) As String
        Dim resultadof As String

        ' * becomes the SQL LIKE wildcard %, and % is appended unless the text already starts or
        ' ends with one. For example, "pump" becomes "pump%" and "*pump" becomes "%pump".
        Texto = Texto.Trim.Replace("*", "%")

        If Texto.StartsWith("%") = False And Texto.EndsWith("%") = False Then
            resultadof = Texto & "%"
        Else
            resultadof = Texto
        End If

        Return resultadof
    End Function

    ''' <summary>
    ''' Função que permite testar a URL
    ''' </summary>
    ''' <param name="URL">URL</param>
    ''' <returns>True - URL Válida / False - Ocorreu um erro</returns>
    Function ValidarURL(ByVal URL As String) As Boolean
        'Variavel
        Dim Request As HttpWebResponse = Nothing

        'Testar URL informado
        If URL.ToLower.StartsWith("http://") Or URL.ToLower.StartsWith("https://") Or URL.ToLower.StartsWith("www") Then
            Return True
        End If

        'Testar o Link
        Try
            ' Only other strings are fetched. Each of these throws and gives False: a string that
            ' is not an absolute URI, a non-HTTP scheme that fails the HttpWebRequest cast, or an
            ' error status.
            Request = DirectCast(DirectCast(WebRequest.Create(URL), HttpWebRequest).GetResponse(), HttpWebResponse)
            Return True
        Catch ex As Exception
            Return False
        Finally
            'Termina
            If Request IsNot Nothing Then
                ' Closing the response releases the connection, also after success.
                Request.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Permite verificar o Acesso do Utilizador a determinada ação
    ''' </summary>
    ''' <param name="Utilizador">Utilizador</param>
    ''' <param name="Acesso">Rotina de Acesso</param>
    ''' <param name="Show">Mostrar mensagem informativa: Default e True</param>
    ''' <returns>True = Tem Acesso | False= Não tem Acesso</returns>
    Function VerificarAcesso(ByVal Utilizador As Parametros.Funcionario, ByVal Acesso As String, Optional ByVal Show As Boolean = True) As Boolean
        ' The checks run in this order. The CYBEREN code and any Express product return True with
        ' no query or message. The full products need an active workstation and the routine
        ' granted. Any other product returns False without a message.
        Dim Ret As Boolean = False
        Dim Str As String = String.Empty
        Dim PostoActivo As Boolean = False

        'Testar Utilizador
        If Utilizador.CodFuncionario = "CYBEREN" Then
            'Administratior
            Return True
        End If

        'Testar Produto
        If Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE" Then
            'Testar Produto Express
            Return True
        End If

        'Testar Posto
        If Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then
            ' A workstation counts as active only when one LogPostos row matches the employee
            ' code, this computer's name, the Windows user name and the product together.
            Str = "SELECT CodFunCnr FROM LogPostos" &
                " WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "'" &
                " AND LogPCName = '" & FixString(My.Computer.Name) & "'" &
                " AND LogURName = '" & FixString(My.User.Name) & "'" &
                " AND PrdIDName = '" & FixString(Produto) & "'"
            DS = BDSelect(Str)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                PostoActivo = True
            End If
            ' DS is a class field shared by these methods. Clearing it leaves no rows behind for
            ' the next query.
            DS.Clear()

            'Testar Posto
            If PostoActivo = False And Show = True Then
                ' Even after a renewal in RenovarPosto, this call returns False; access can only
                ' be granted on a later call.
                If MsgBox(LoadString("F5089"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, LoadString("F0020")) = MsgBoxResult.Yes Then
                    With New RenovarPosto
                        .Produto = Produto
                        .Funcionario = Utilizador
                        .ShowDialog()
                    End With
                End If

                'Termina
                Return False
            End If

            'Verificar Acesso
            Str = "SELECT CodRotAcs FROM Acessos" &
                " WHERE CodUser__ = '" & FixString(Utilizador.CodFuncionario) & "'"
            ' All routines granted to the user are loaded, then the requested one is looked up in
            ' memory. An error in that filter counts as no access.
            DS = BDSelect(Str)
            If DS.Tables.Count <> 0 Then
                Try
                    If DS.Tables(0).Select("CodRotAcs = '" & FixString(Acesso) & "'").Length <> 0 Then Ret = True
                Catch ex As Exception
                    Ret = False
                End Try
            End If
            DS.Clear()

            'Termina
            If Ret = False Then
                If Show = True Then MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
            End If
            Return Ret
        Else
            'Termina OK
            Return Ret
        End If
    End Function

    ''' <summary>
    ''' Permite verificar o Acesso do Utilizador a determinada ação para efeitos de criação de Menus
    ''' </summary>
    ''' <param name="Utilizador">Utilizador</param>
    ''' <param name="Acesso">Rotina de Acesso</param>
    ''' <param name="Show">Mostrar mensagem informativa: Default e True</param>
    ''' <returns>True = Tem Acesso | False= Não tem Acesso</returns>
    Public Function VerificarAcessoModulos(ByVal Utilizador As Parametros.Funcionario, ByVal Acesso As String, Optional ByVal Show As Boolean = True) As Boolean
        ' Unlike VerificarAcesso, there is no workstation check and no Express bypass. The routine
        ' must pass its licence test first and then be granted in Acessos. Codes not listed below
        ' are always refused.
        Dim Ret As Boolean = False
        Dim Str As String = String.Empty
        Dim Licensa As New License With {.Produto = Produto}

        'Testar Utilizador
        If Utilizador.CodFuncionario = "CYBEREN" Then
            'Administratior
            Return True
        End If

        'Testar Licença
        If Acesso = "WIZ001" Then
            ' WIZ001 and GMAO01 need no licence, only the grant.
            Ret = True
        ElseIf Acesso = "PMAN01" Or Acesso = "PMAN02" Or Acesso = "PMAN03" Or Acesso = "PMAN04" Or Acesso = "PMAN05" Then
            If Licensa.VerificarPEDMAN(Utilizador, True) = True Then Ret = True
        ElseIf Acesso = "PMAT01" Then
            If Licensa.VerificarPEDMAT(Utilizador, True) = True Then Ret = True
        ElseIf Acesso = "PCMP01" Then
            If Licensa.VerificarPEDCMP(Utilizador, True) = True Then Ret = True
        ElseIf Acesso = "GMAO01" Then
            Ret = True
        End If

        'Testar Acesso
        If Ret = True Then
            ' Reset so that only a matching grant row makes the result True.
            Ret = False
            Str = "SELECT CodRotAcs FROM Acessos WHERE CodUser__ = '" & FixString(Utilizador.CodFuncionario) & "'"
            Using DSx As DataSet = BDSelect(Str)
                If DSx.Tables.Count <> 0 Then
                    Try
                        If DSx.Tables(0).Select("CodRotAcs = '" & FixString(Acesso) & "'").Length <> 0 Then Ret = True
                    Catch ex As Exception
                        Ret = False
                    End Try
                End If
                DSx.Clear()
            End Using
        End If

        'Termina
        If Ret = False Then
            If Show = True Then MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' Only ever sets ResAcesso and PostoActivo to True, so items not granted keep the values the
    ''' caller passed in. An unrecognised product leaves everything unchanged.
    ''' </summary>
    Sub VerificarAcessos(ByVal Utilizador As Parametros.Funcionario, ByRef Acessos As IEnumerable(Of Functions.Acesso), ByRef PostoActivo As Boolean)
        Dim Str As String = String.Empty

        'Testar Utilizador
        If Utilizador.CodFuncionario = "CYBEREN" Then
            'Administratior
            For Each Ac As Functions.Acesso In Acessos
                Ac.ResAcesso = True
            Next
            PostoActivo = True
            Exit Sub
        End If

        'Testar Produto
        If Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE" Then
            'Testar Produto Express
            For Each Ac As Functions.Acesso In Acessos
                Ac.ResAcesso = True
            Next
            PostoActivo = True
            Exit Sub
        End If

        'Testar Posto
        If Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then
            'Testar o Posto
            Str = "SELECT CodFunCnr FROM LogPostos" &
                " WHERE CodFunCnr = '" & FixString(Utilizador.CodFuncionario) & "'" &
                " AND LogPCName = '" & FixString(My.Computer.Name) & "'" &
                " AND LogURName = '" & FixString(My.User.Name) & "'" &
                " AND PrdIDName = '" & FixString(Produto) & "'"
            DS = BDSelect(Str)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                PostoActivo = True
            End If
            DS.Clear()

            'Verificar Postos e Acessos
            If PostoActivo = True Then
                'Verificar acesso
                Str = "SELECT CodRotAcs FROM Acessos" &
                    " WHERE CodUser__ = '" & FixString(Utilizador.CodFuncionario) & "'"
                DS = BDSelect(Str)
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each Ac As Functions.Acesso In Acessos
                            ' An error partway through leaves earlier items set and the rest
                            ' untouched.
                            If DS.Tables(0).Select("CodRotAcs = '" & FixString(Ac.CodAcesso) & "'").Length <> 0 Then Ac.ResAcesso = True
                        Next
                    Catch ex As Exception
                        'Nada a fazer
                    End Try
                End If
                DS.Clear()
            End If

            'Termina
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Testar se o Documento de Custo é ou não um DocInterno e não está Arquivado
    ''' </summary>
    ''' <param name="CodIntDocCusto">Identificador Interno do Documento de Custo (Txt)</param>
    ''' <returns>Boleano</returns>
    Public Function VerificarDocumentoCustoArquivado(ByVal CodIntDocCusto As String) As Boolean

        Dim Str As String = String.Empty
        Dim Ret As Boolean = False
        Dim Row As DataRow

        'Preparar o String
        Str = "SELECT FlgActivo FROM Gastos WHERE CodGastos = '" & FixString(CodIntDocCusto) & "'"
        DS = BDSelect(Str)
        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
            Try
                Row = DS.Tables(0).Rows(0)
                ' True only when FlgActivo is present and false. A missing row, a null flag or a
                ' read error gives False.
                Ret = IIf(Row.IsNull("FlgActivo") = False, Not Row.Item("FlgActivo"), False)
                Row = Nothing
            Catch ex As Exception
                'Não tratar nada
            End Try
        End If
        DS.Clear()

        'Dar saída ao Valor Devolvidovo
        Return Ret
    End Function

    ''' <summary>
    ''' Testar se o Documento de Custo é coerente com a Moeda Estrangeira do Contrato, caso exita
    ''' </summary>
    ''' <param name="CodIntDocCusto">Identificador Interno do Documento de Custo (Txt)</param>
    ''' <param name="CodIntCadap">Identificador Interno da Entrada do Documento de Custo (Int)</param>
    ''' <param name="CodMoeda">Moeda Estrangeira do Contrato (Txt)</param>
    ''' <returns>Boleano</returns>
    Public Function VerificarDocumentoCustoMoeda(ByVal CodIntDocCusto As String, ByVal CodIntCadap As Integer, ByVal CodMoeda As String) As Boolean

        Dim Str As String = String.Empty

        ' An empty or Nothing document code is accepted without a query.
        If String.IsNullOrEmpty(CodIntDocCusto) = False Then
            ' Fails when any other entry of the same cost document has a non-empty currency
            ' different from CodMoeda. Excluding UltAptReg = CodIntCadap keeps the entry being
            ' checked from matching itself. Entries without a currency are ignored.
            Str = "SELECT CodMoeda_ FROM Cadap" &
            " WHERE CodGastos = '" & FixString(CodIntDocCusto) & "'" &
            " AND UltAptReg <> " & CodIntCadap &
            " AND (CodMoeda_ <> '" & FixString(CodMoeda) & "' AND NOT CodMoeda_ IS NULL AND CodMoeda_ <> '')" &
            " GROUP BY CodMoeda_"
            Using DSDocCusto As DataSet = BDSelect(Str)
                If DSDocCusto.Tables.Count <> 0 AndAlso DSDocCusto.Tables(0).Rows.Count <> 0 Then
                    DSDocCusto.Clear()
                    Return False
                End If
            End Using
        End If

        'Termina OK
        Return True
    End Function

    ''' <summary>
    ''' Verificar se as horas inseridas, se sobrepoêm a outras já, já inseridas
    ''' </summary>
    ''' <param name="CodFuncionario">Código de Funcionario</param>
    ''' <param name="HoraInicio">Hora de Início</param>
    ''' <param name="HoraFim">Hora de Fim</param>
    ''' <param name="CodIntRegisto">Código Interno de Registo a Ignorar (Lançamentos)</param>
    ''' <returns>True - Já existe / False - Não Existe</returns>
    Public Function VerificarHHDuplicado(ByVal CodFuncionario As String, ByVal HoraInicio As Date, ByVal HoraFim As Date, ByVal CodIntRegisto As Integer) As Integer

        'Definições
        Dim Str As String = String.Empty
        ' Returns the UltAptReg of the first overlapping hours record in DatAptReg order. It
        ' returns -1 when none overlaps, the query gives no rows, or a row throws.
        Dim Ret As Integer = -1
        Dim HoraIniCadap As Date = Nothing
        Dim HoraFimCadap As Date = Nothing

        'Sintaxe
        Str = "SELECT UltAptReg, DatAptReg, HorIniMab, MinIniMab, HorFimMab, MinFimMab, TotMaobra FROM Cadap" &
            " WHERE CodTipReg = 'H' AND CodFunCnr = '" & FixString(CodFuncionario) & "'" &
            " AND UltAptReg <> " & CodIntRegisto &
            " ORDER BY DatAptReg"
        ' This local DS hides the class field, which is left untouched here.
        Using DS As DataSet = BDSelect(Str)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    For Each Row As DataRow In DS.Tables(0).Rows
                        'Testar o Registo
                        If Row.IsNull("DatAptReg") = False Then
                            HoraIniCadap = CDate(Row.Item("DatAptReg")).Date
                            HoraFimCadap = CDate(Row.Item("DatAptReg")).Date

                            If Row.IsNull("HorIniMab") = False AndAlso IsNumeric(Row.Item("HorIniMab")) Then
                                HoraIniCadap = HoraIniCadap.AddHours(Row.Item("HorIniMab"))
                                If Row.IsNull("MinIniMab") = False AndAlso IsNumeric(Row.Item("MinIniMab")) Then
                                    HoraIniCadap = HoraIniCadap.AddMinutes(Row.Item("MinIniMab"))
                                End If
                            End If

                            If Row.IsNull("TotMaobra") = False AndAlso IsNumeric(Row.Item("TotMaobra")) Then
                                'Contemplar a hora de fim
                                HoraFimCadap = HoraIniCadap.AddHours(Row.Item("TotMaobra"))
                                ' Seconds from a fractional TotMaobra are dropped, so the end sits
                                ' on a whole minute.
                                HoraFimCadap = HoraFimCadap.Date.AddHours(HoraFimCadap.Hour).AddMinutes(HoraFimCadap.Minute)
                                If Row.IsNull("HorFimMab") = False AndAlso Row.IsNull("MinFimMab") = False _
                                AndAlso (HoraFimCadap.Hour <> CDbl(Row.Item("HorFimMab")) OrElse HoraFimCadap.Minute <> CDbl(Row.Item("MinFimMab"))) Then
                                    ' The stored end hour and minute win over the computed end,
                                    ' but the computed end's date is kept.
                                    HoraFimCadap = HoraFimCadap.Date.AddHours(Row.Item("HorFimMab")).AddMinutes(Row.Item("MinFimMab"))
                                End If
                            ElseIf Row.IsNull("HorFimMab") = False Then
                                ' Without TotMaobra, the end is built on the record's own date
                                ' from HorFimMab and MinFimMab only.
                                HoraFimCadap = HoraFimCadap.AddHours(Row.Item("HorFimMab"))
                                If Row.IsNull("MinFimMab") = False Then HoraFimCadap = HoraFimCadap.AddMinutes(Row.Item("MinFimMab"))
                            End If

                            '1º validação HoraInicio que está entre o HorIniMab e HorFimMab
                            If HoraInicio >= HoraIniCadap And HoraInicio < HoraFimCadap Then
                                Ret = Row.Item("UltAptReg")
                                Exit For
                            ElseIf HoraFim > HoraIniCadap And HoraFim <= HoraFimCadap Then
                                Ret = Row.Item("UltAptReg")
                                Exit For
                            ElseIf HoraInicio < HoraIniCadap And HoraFim > HoraFimCadap Then
                                Ret = Row.Item("UltAptReg")
                                Exit For
                            End If
                        End If
                    Next
                Catch ex As Exception
                    'Falhar de forma tranquila
                End Try
            End If
            DS.Clear()
        End Using

        'Termina
        Return Ret
    End Function

    ''' <summary>
    ''' Testar se a Organização Funcional está marcada no Estado "Indisponibilizado"
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Function VerificarIndisponibilidadeOrgFuncional() As Boolean

        'Definições
        Dim Ret As Boolean = False

        'Obter informação
        Using DSx As DataSet = BDSelect("SELECT IndEmpres FROM Options")
            If DSx.Tables.Count <> 0 AndAlso DSx.Tables(0).Rows.Count <> 0 Then
                Try
                    ' A null column or an empty Options table gives False.
                    Ret = If(DSx.Tables(0).Rows(0).IsNull("IndEmpres") = False, DSx.Tables(0).Rows(0).Item("IndEmpres"), False)
                Catch ex As Exception
                    'Não tratar nada
                End Try
            End If
            DSx.Clear()
        End Using

        'Dar saída ao Valor Devolvido
        Return Ret

    End Function

    ''' <summary>
    ''' Testar se o Sistema está marcado no Estado "Indisponibilizado"
    ''' </summary>
    ''' <param name="Sistema">Sistema a Testar</param>
    ''' <returns>Boolean</returns>
    Public Function VerificarIndisponibilidadeSistema(ByVal Sistema As String) As Boolean

        'Definições
        Dim Ret As Boolean = False

        'Obter informação
        Using DSx As DataSet = BDSelect("SELECT IndSistem FROM Sistemas WHERE CodSistem = '" & FixString(Sistema) & "'")
            If DSx.Tables.Count <> 0 AndAlso DSx.Tables(0).Rows.Count <> 0 Then
                Try
                    ' An unknown system code or a null column gives False.
                    Ret = If(DSx.Tables(0).Rows(0).IsNull("IndSistem") = False, DSx.Tables(0).Rows(0).Item("IndSistem"), False)
                Catch ex As Exception
                    'Não tratar nada
                End Try
            End If
            DSx.Clear()
        End Using

        'Dar saída ao Valor Devolvido
        Return Ret

    End Function

End Class
