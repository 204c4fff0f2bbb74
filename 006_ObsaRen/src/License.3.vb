' Checks a licence key for the current product by reading its "ÿ"-separated fields in a fixed
' order and rejecting the key at the first field that is missing, malformed or out of range. The
' key is consumed from the left as it is read, so each check sees only the text after the last
' field taken. Optional module sections are found by marker and cut the key in the same way, so
' they must appear in the key in the order they are tested. Expiry dates are parsed through
' Functions.FGetData and may lie at most 180 days ahead of today. Besides the Boolean result, the
' check empties the Funcionarios list and, in the TORNELINWEB section, may show a dialog that
' refills it or load accesses through MwwWebCarregarAcesssos.
Partial Public Class License
    ''' <summary>
    ''' Each step takes the text before the next "ÿ" as one field, tests it, then cuts ChaveLic to
    ''' what follows, so the order of the checks below is the field order of the key. Any failed
    ''' check returns False at once, and True means every section that was present passed. Side
    ''' effects happen before the result is known: Funcionarios is cleared at the start and may be
    ''' refilled in the TORNELINWEB section even if a later section then rejects the key.
    ''' </summary>
    Public Function TestarLicenciamento(ByVal ChaveLic As String) As Boolean
        'Ficheiro de AWW ou MWW
        Dim AcessosMWREST As New AcessosTorneLinWeb()
        ' Functions and Properties get the same Produto, so date parsing and the database engine
        ' setting below relate to the product being licensed.
        Dim fun As New Functions With {.Produto = Produto}
        ' Both counters stay zero unless the TORNELINWEB section is present. There they are filled
        ' from the key, adjusted by the subscription flag, summed and compared with
        ' MwwWebNumeroAcessos.
        Dim AcessosLicenciados As Integer = 0
        Dim AcessosEmpregados As Integer = 0
        Dim propriedades As New Properties With {.Produto = Produto}
        ' Working copy of the current field, reused by every step. Its value only means something
        ' right after it is assigned, except in the period checks, which rely on it still holding
        ' the period code.
        Dim tempString As String = String.Empty
        ' Holds the main licence expiry first. Each module section then overwrites it, and every
        ' period check compares against the value set in its own section.
        Dim dataExpiracao As Date
        Dim dataUltimoUpdate As Date

        'Quando testa o l icenciamento desiste da tentativa de funcionários ainda ativos, para para que ficar guardada a nova lota
        Funcionarios.Clear()

        'Verifica palavra SCMG
        If ChaveLic.IndexOf("ÿ") = -1 Then Return False
        ' The header is everything before the first separator. The two comparisons below
        ' upper-case it, so "scmg" matches as well.
        tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
        ' This header accepts the key at once, with none of the product, version, date, engine or
        ' module checks below. Funcionarios has already been cleared by this point.
        If tempString.ToUpper = "SCMG" Then Return True
        ' A demo header is always refused, whatever follows it.
        If tempString.ToUpper = "SCMGDEMO" Then Return False
        ' Drop the header and its separator. From here every field is read from the start of
        ' ChaveLic.
        ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)

        'Tipo de Licenciamento
        If Produto = "AWW" Then
            'Tipo de Licenciamento
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            ' For AWW the second field must be exactly "AWW". Unlike the header, this comparison
            ' is case-sensitive.
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            If tempString <> "AWW" Then Return False
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
        End If

        'Licenciamento AWWE
        If Produto = "AWWE" Then
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            ' The product tag must equal Produto exactly. A Produto value outside the five handled
            ' here skips this tag, and the next field is then read as the version.
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            If tempString <> "AWWE" Then Return False
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
        End If

        'Licenciamento IWWE
        If Produto = "IWWE" Then
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            ' Same tag rule for IWWE: the field must read exactly "IWWE" before the separator.
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            If tempString <> "IWWE" Then Return False
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
        End If

        If Produto = "MWW" Then
            'Aqui basta-se estar na aplicação certa.
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            ' For MWW the tag alone decides, as the existing comment says: it must read exactly
            ' "MWW".
            If tempString <> "MWW" Then Return False
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
        End If

        If Produto = "MWWE" Then
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            ' Same tag rule for MWWE. "MWW" would fail here, so each product needs its own tag.
            If tempString <> "MWWE" Then Return False
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
        End If

        'Verifica versão
        If ChaveLic.IndexOf("ÿ") = -1 Then Return False
        ' The version field is cut to the text up to and including its first dot, so "6.2.1"
        ' becomes "6.". A field without any dot rejects the key.
        tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
        If tempString.IndexOf(".") = -1 Then Return False
        tempString = tempString.Substring(0, tempString.IndexOf(".") + 1)

        If Produto = "MWW" Or Produto = "MWWE" Then
            ' The comparison is on the "N." prefix only, so "5.0" and "5.9" both pass while "7.0"
            ' fails.
            If tempString <> "5." And tempString <> "6." Then Return False
        Else
            'Verifica a própria versão com o que vem da licença
            If Not My.Application.Info.Version.ToString.StartsWith(tempString) And tempString <> "5" Then Return False
        End If

        'Verifica o numero de utilizadores licenciados
        ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
        ' This is the licensed-user count. It is validated here but not stored or used later in
        ' this method.
        If ChaveLic.IndexOf("ÿ") = -1 Then Return False
        tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
        If Not IsNumeric(tempString) Then Return False
        ' CInt rounds to the nearest whole number while CDbl keeps the fraction. "10" gives 10 and
        ' 10, so it passes; "10.5" gives 10 against 10.5, so it fails.
        If CInt(tempString) <> CDbl(tempString) Then Return False

        'Verificar o VERLIC
        ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
        ' This is the main expiry date field.
        If ChaveLic.IndexOf("ÿ") = -1 Then Return False
        tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
        ' .Date drops any time part. Later comparisons with AddMonths and AddYears results are
        ' therefore exact day matches.
        dataExpiracao = fun.FGetData(tempString).Date
        ' A parse result equal to the default Date value counts as an unreadable date.
        If dataExpiracao = Nothing Then Return False
        ' The expiry may already be past, but not more than 180 days ahead. Counting today as day
        ' 0, day 180 passes and day 181 fails.
        If dataExpiracao.Date > Now.Date.AddDays(180) Then Return False  '180 dias

        'Verificar data do ultimo update e para o BASE
        ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
        ' The next field selects the base mode. If the remaining text is just "1", or starts with
        ' "1ÿ", the mode is accepted with no period checks; "12ÿ…" starts with "1" but fails the
        ' second test. ChaveLic is not advanced past the "1", so that text stays at the front for
        ' the marker searches below.
        If ChaveLic.StartsWith("1") Then
            'É totalmente aberto, para já não importa nada.
            If ChaveLic.Length <> 1 Then
                If Not ChaveLic.StartsWith("1ÿ") Then Return False
            End If
        Else
            ' Any mode other than 1 must be 0 or 3. Visual Basic converts the text to a number for
            ' these comparisons, so "03" counts as 3.
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            If tempString <> 0 And tempString <> 3 Then Return False 'Um mes

            ' Move past the mode field to the period code.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            ' Period codes 0 to 4 are accepted. Code 4 has no date relation checked below.
            If tempString <> 0 And tempString <> 1 And tempString <> 2 And tempString <> 3 And tempString <> 4 Then Return False

            ' The update date may be the last field of the key, or be followed by more fields.
            ' ChaveLic is left starting at the date; later sections find their markers with
            ' Contains.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            If ChaveLic.IndexOf("ÿ") = -1 Then
                dataUltimoUpdate = fun.FGetData(ChaveLic).Date
            Else
                dataUltimoUpdate = fun.FGetData(ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))).Date
            End If
            If dataUltimoUpdate = Nothing Then Return False

            ' tempString still holds the period code here, because the date was parsed straight
            ' from ChaveLic. Code 0 needs update = expiry + 1 month, 1 needs +3 months, 2 needs +6
            ' months and 3 needs +1 year. AddMonths clamps to the end of a shorter month, so an
            ' expiry on the 31st followed by a 30-day month needs the 30th.
            If tempString = 0 Then If dataExpiracao.AddMonths(1) <> dataUltimoUpdate Then Return False
            If tempString = 1 Then If dataExpiracao.AddMonths(3) <> dataUltimoUpdate Then Return False
            If tempString = 2 Then If dataExpiracao.AddMonths(6) <> dataUltimoUpdate Then Return False
            If tempString = 3 Then If dataExpiracao.AddYears(1) <> dataUltimoUpdate Then Return False
        End If

        ' The client-object limit applies only to the three enterprise products.
        If Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE" Then
            'Verificação da Limitação de clientes Objeto
            If ChaveLic.Contains("ÿOBJÿ") Then
                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿOBJÿ") + 5)
                If Not IsNumeric(ChaveLic) Then Return False
                If CInt(ChaveLic) <> 250 Then Return False
            End If
        End If

        'Verificação Por Motor usado
        If propriedades.MotorBD = "JET" Then
            If ChaveLic.Contains("ÿSQL") Then Return False
        Else
            If propriedades.MotorBD = "SQL" And (Not ChaveLic.Contains("ÿSQL")) Then Return False
        End If

        'Verificar PEDMAN
        If ChaveLic.Contains("ÿPEDMANÿ") Then
            ' "ÿPEDMANÿ" is eight characters, hence +8; the module's expiry field follows.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿPEDMANÿ") + 8)
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            ' This replaces the main expiry. The module gets its own 180-day cap and its own
            ' period checks.
            dataExpiracao = fun.FGetData(tempString).Date
            If dataExpiracao = Nothing Then Return False
            If dataExpiracao.Date > Now.Date.AddDays(180) Then Return False  'Valida Chave Por 180 dias

            'Verificar data do ultimo update e para o BASE
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            ' The base-mode rules match the main licence, except one case. A mode that starts with
            ' none of 1, 0 or 3 skips the period checks entirely here, instead of being rejected.
            If ChaveLic.StartsWith("1") Then
                'É totalmente aberto, para já não importa nada.
                If ChaveLic.Length <> 1 Then
                    If Not ChaveLic.StartsWith("1ÿ") Then Return False
                End If

            ElseIf ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("3") Then
                ' Only modes starting with 0 or 3 get here. "30" starts with 3 but then fails the
                ' mode test on the next line.
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 3 Then Return False 'Um mes

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then Return False
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 1 And tempString <> 2 And tempString <> 3 And tempString <> 4 Then Return False

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then
                    dataUltimoUpdate = fun.FGetData(ChaveLic).Date
                Else
                    dataUltimoUpdate = fun.FGetData(ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))).Date
                End If
                If dataUltimoUpdate = Nothing Then Return False

                ' The period relation is checked against this module's own expiry, not the main
                ' licence date.
                If tempString = 0 Then If dataExpiracao.AddMonths(1) <> dataUltimoUpdate Then Return False
                If tempString = 1 Then If dataExpiracao.AddMonths(3) <> dataUltimoUpdate Then Return False
                If tempString = 2 Then If dataExpiracao.AddMonths(6) <> dataUltimoUpdate Then Return False
                If tempString = 3 Then If dataExpiracao.AddYears(1) <> dataUltimoUpdate Then Return False
            End If
        End If

        'Verificar PEDCMP
        If ChaveLic.Contains("ÿPEDCMPÿ") Then
            ' "ÿPEDCMPÿ" is eight characters; the layout that follows is the same as in the PEDMAN
            ' section.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿPEDCMPÿ") + 8)
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            dataExpiracao = fun.FGetData(tempString).Date
            If dataExpiracao = Nothing Then Return False
            ' The 180-day cap is applied again to this module's own expiry.
            If dataExpiracao.Date > Now.Date.AddDays(180) Then Return False  'Valida Chave Por 180 dias

            'Verificar data do ultimo update e para o BASE
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            If ChaveLic.StartsWith("1") Then
                'É totalmente aberto, para já não importa nada.
                If ChaveLic.Length <> 1 Then
                    If Not ChaveLic.StartsWith("1ÿ") Then Return False
                End If

            ElseIf ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("3") Then
                ' Reached only when the mode text starts with 0 or 3; a separator must follow the
                ' mode.
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 3 Then Return False 'Um mes

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then Return False
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 1 And tempString <> 2 And tempString <> 3 And tempString <> 4 Then Return False

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then
                    dataUltimoUpdate = fun.FGetData(ChaveLic).Date
                Else
                    dataUltimoUpdate = fun.FGetData(ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))).Date
                End If
                If dataUltimoUpdate = Nothing Then Return False

                ' Periods 0–3 map to 1, 3 and 6 months and 1 year after this module's expiry.
                If tempString = 0 Then If dataExpiracao.AddMonths(1) <> dataUltimoUpdate Then Return False
                If tempString = 1 Then If dataExpiracao.AddMonths(3) <> dataUltimoUpdate Then Return False
                If tempString = 2 Then If dataExpiracao.AddMonths(6) <> dataUltimoUpdate Then Return False
                If tempString = 3 Then If dataExpiracao.AddYears(1) <> dataUltimoUpdate Then Return False
            End If
        End If

        'Verificar PEDMAT
        If ChaveLic.Contains("ÿPEDMATÿ") Then
            ' "ÿPEDMATÿ" is eight characters. This section is searched only after PEDMAN and
            ' PEDCMP have trimmed the key.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿPEDMATÿ") + 8)
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            dataExpiracao = fun.FGetData(tempString).Date
            If dataExpiracao = Nothing Then Return False
            If dataExpiracao.Date > Now.Date.AddDays(180) Then Return False  'Valida Chave Por 180 dias

            'Verificar data do ultimo update e para o BASE
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            If ChaveLic.StartsWith("1") Then
                'É totalmente aberto, para já não importa nada.
                If ChaveLic.Length <> 1 Then
                    If Not ChaveLic.StartsWith("1ÿ") Then Return False
                End If

            ElseIf ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("3") Then
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 3 Then Return False 'Um mes

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then Return False
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 1 And tempString <> 2 And tempString <> 3 And tempString <> 4 Then Return False

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then
                    dataUltimoUpdate = fun.FGetData(ChaveLic).Date
                Else
                    dataUltimoUpdate = fun.FGetData(ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))).Date
                End If
                If dataUltimoUpdate = Nothing Then Return False

                If tempString = 0 Then If dataExpiracao.AddMonths(1) <> dataUltimoUpdate Then Return False
                If tempString = 1 Then If dataExpiracao.AddMonths(3) <> dataUltimoUpdate Then Return False
                If tempString = 2 Then If dataExpiracao.AddMonths(6) <> dataUltimoUpdate Then Return False
                If tempString = 3 Then If dataExpiracao.AddYears(1) <> dataUltimoUpdate Then Return False
            End If
        End If

        'Verificar MATS
        If ChaveLic.Contains("ÿMATSÿ") Then
            ' "ÿMATSÿ" is six characters, hence +6.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿMATSÿ") + 6)
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            dataExpiracao = fun.FGetData(tempString).Date
            If dataExpiracao = Nothing Then Return False
            If dataExpiracao.Date > Now.Date.AddDays(180) Then Return False  'Valida Chave Por 180 dias

            'Verificar data do ultimo update e para o BASE
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            ' A mode of "1" at the very end of the key has length 1 and is accepted as it stands.
            If ChaveLic.StartsWith("1") Then
                'É totalmente aberto, para já não importa nada.
                If ChaveLic.Length <> 1 Then
                    If Not ChaveLic.StartsWith("1ÿ") Then Return False
                End If

            ElseIf ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("3") Then
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 3 Then Return False 'Um mes

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then Return False
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 1 And tempString <> 2 And tempString <> 3 And tempString <> 4 Then Return False

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then
                    dataUltimoUpdate = fun.FGetData(ChaveLic).Date
                Else
                    dataUltimoUpdate = fun.FGetData(ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))).Date
                End If
                If dataUltimoUpdate = Nothing Then Return False

                If tempString = 0 Then If dataExpiracao.AddMonths(1) <> dataUltimoUpdate Then Return False
                If tempString = 1 Then If dataExpiracao.AddMonths(3) <> dataUltimoUpdate Then Return False
                If tempString = 2 Then If dataExpiracao.AddMonths(6) <> dataUltimoUpdate Then Return False
                If tempString = 3 Then If dataExpiracao.AddYears(1) <> dataUltimoUpdate Then Return False
            End If
        End If

        'Verificar ENCS
        If ChaveLic.Contains("ÿENCSÿ") Then
            ' "ÿENCSÿ" is six characters; expiry, mode, period and update date follow as in the
            ' other modules.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿENCSÿ") + 6)
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            dataExpiracao = fun.FGetData(tempString).Date
            If dataExpiracao = Nothing Then Return False
            If dataExpiracao.Date > Now.Date.AddDays(180) Then Return False  'Valida Chave Por 180 dias

            'Verificar data do ultimo update e para o BASE
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            If ChaveLic.StartsWith("1") Then
                'É totalmente aberto, para já não importa nada.
                If ChaveLic.Length <> 1 Then
                    If Not ChaveLic.StartsWith("1ÿ") Then Return False
                End If

            ElseIf ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("3") Then
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 3 Then Return False 'Um mes

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then Return False
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 1 And tempString <> 2 And tempString <> 3 And tempString <> 4 Then Return False

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then
                    dataUltimoUpdate = fun.FGetData(ChaveLic).Date
                Else
                    dataUltimoUpdate = fun.FGetData(ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))).Date
                End If
                If dataUltimoUpdate = Nothing Then Return False

                If tempString = 0 Then If dataExpiracao.AddMonths(1) <> dataUltimoUpdate Then Return False
                If tempString = 1 Then If dataExpiracao.AddMonths(3) <> dataUltimoUpdate Then Return False
                If tempString = 2 Then If dataExpiracao.AddMonths(6) <> dataUltimoUpdate Then Return False
                If tempString = 3 Then If dataExpiracao.AddYears(1) <> dataUltimoUpdate Then Return False
            End If
        End If

        'Verificar CORC
        If ChaveLic.Contains("ÿCORCÿ") Then
            ' "ÿCORCÿ" is six characters, hence +6.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿCORCÿ") + 6)
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            dataExpiracao = fun.FGetData(tempString).Date
            If dataExpiracao = Nothing Then Return False
            If dataExpiracao.Date > Now.Date.AddDays(180) Then Return False  'Valida Chave Por 180 dias

            'Verificar data do ultimo update e para o BASE
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            If ChaveLic.StartsWith("1") Then
                'É totalmente aberto, para já não importa nada.
                If ChaveLic.Length <> 1 Then
                    If Not ChaveLic.StartsWith("1ÿ") Then Return False
                End If

            ElseIf ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("3") Then
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 3 Then Return False 'Um mes

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then Return False
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 1 And tempString <> 2 And tempString <> 3 And tempString <> 4 Then Return False

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then
                    dataUltimoUpdate = fun.FGetData(ChaveLic).Date
                Else
                    dataUltimoUpdate = fun.FGetData(ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))).Date
                End If
                If dataUltimoUpdate = Nothing Then Return False

                If tempString = 0 Then If dataExpiracao.AddMonths(1) <> dataUltimoUpdate Then Return False
                If tempString = 1 Then If dataExpiracao.AddMonths(3) <> dataUltimoUpdate Then Return False
                If tempString = 2 Then If dataExpiracao.AddMonths(6) <> dataUltimoUpdate Then Return False
                If tempString = 3 Then If dataExpiracao.AddYears(1) <> dataUltimoUpdate Then Return False
            End If
        End If

        'Verificar MAILS
        If ChaveLic.Contains("ÿMAILSÿ") Then
            ' "ÿMAILSÿ" is seven characters, hence +7.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿMAILSÿ") + 7)
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            dataExpiracao = fun.FGetData(tempString).Date
            If dataExpiracao = Nothing Then Return False
            If dataExpiracao.Date > Now.Date.AddDays(180) Then Return False  'Valida Chave Por 180 dias

            'Verificar data do ultimo update e para o BASE
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            If ChaveLic.StartsWith("1") Then
                'É totalmente aberto, para já não importa nada.
                If ChaveLic.Length <> 1 Then
                    If Not ChaveLic.StartsWith("1ÿ") Then Return False
                End If

            ElseIf ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("3") Then
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 3 Then Return False 'Um mes

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then Return False
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 1 And tempString <> 2 And tempString <> 3 And tempString <> 4 Then Return False

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then
                    dataUltimoUpdate = fun.FGetData(ChaveLic).Date
                Else
                    dataUltimoUpdate = fun.FGetData(ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))).Date
                End If
                If dataUltimoUpdate = Nothing Then Return False

                If tempString = 0 Then If dataExpiracao.AddMonths(1) <> dataUltimoUpdate Then Return False
                If tempString = 1 Then If dataExpiracao.AddMonths(3) <> dataUltimoUpdate Then Return False
                If tempString = 2 Then If dataExpiracao.AddMonths(6) <> dataUltimoUpdate Then Return False
                If tempString = 3 Then If dataExpiracao.AddYears(1) <> dataUltimoUpdate Then Return False
            End If
        End If

        'Verificar IMPORT
        If ChaveLic.Contains("ÿIMPORTÿ") Then
            ' "ÿIMPORTÿ" is eight characters, hence +8.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿIMPORTÿ") + 8)
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            dataExpiracao = fun.FGetData(tempString).Date
            If dataExpiracao = Nothing Then Return False
            If dataExpiracao.Date > Now.Date.AddDays(180) Then Return False  'Valida Chave Por 180 dias

            'Verificar data do ultimo update e para o BASE
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            If ChaveLic.StartsWith("1") Then
                'É totalmente aberto, para já não importa nada.
                If ChaveLic.Length <> 1 Then
                    If Not ChaveLic.StartsWith("1ÿ") Then Return False
                End If

            ElseIf ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("3") Then
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 3 Then Return False 'Um mes

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then Return False
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 1 And tempString <> 2 And tempString <> 3 And tempString <> 4 Then Return False

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then
                    dataUltimoUpdate = fun.FGetData(ChaveLic).Date
                Else
                    dataUltimoUpdate = fun.FGetData(ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))).Date
                End If
                If dataUltimoUpdate = Nothing Then Return False

                If tempString = 0 Then If dataExpiracao.AddMonths(1) <> dataUltimoUpdate Then Return False
                If tempString = 1 Then If dataExpiracao.AddMonths(3) <> dataUltimoUpdate Then Return False
                If tempString = 2 Then If dataExpiracao.AddMonths(6) <> dataUltimoUpdate Then Return False
                If tempString = 3 Then If dataExpiracao.AddYears(1) <> dataUltimoUpdate Then Return False
            End If
        End If

        'Verificar REPORTS
        If ChaveLic.Contains("ÿREPORTSÿ") Then
            ' "ÿREPORTSÿ" is nine characters, hence +9.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿREPORTSÿ") + 9)
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            dataExpiracao = fun.FGetData(tempString).Date
            If dataExpiracao = Nothing Then Return False
            If dataExpiracao.Date > Now.Date.AddDays(180) Then Return False  'Valida Chave Por 180 dias

            'Verificar data do ultimo update e para o BASE
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            If ChaveLic.StartsWith("1") Then
                'É totalmente aberto, para já não importa nada.
                If ChaveLic.Length <> 1 Then
                    If Not ChaveLic.StartsWith("1ÿ") Then Return False
                End If

            ElseIf ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("3") Then
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 3 Then Return False 'Um mes

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then Return False
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 1 And tempString <> 2 And tempString <> 3 And tempString <> 4 Then Return False

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then
                    dataUltimoUpdate = fun.FGetData(ChaveLic).Date
                Else
                    dataUltimoUpdate = fun.FGetData(ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))).Date
                End If
                If dataUltimoUpdate = Nothing Then Return False

                If tempString = 0 Then If dataExpiracao.AddMonths(1) <> dataUltimoUpdate Then Return False
                If tempString = 1 Then If dataExpiracao.AddMonths(3) <> dataUltimoUpdate Then Return False
                If tempString = 2 Then If dataExpiracao.AddMonths(6) <> dataUltimoUpdate Then Return False
                If tempString = 3 Then If dataExpiracao.AddYears(1) <> dataUltimoUpdate Then Return False
            End If
        End If

        'Verificar SLA
        If ChaveLic.Contains("ÿSLAÿ") Then
            ' "ÿSLAÿ" is five characters, hence +5.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿSLAÿ") + 5)
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            dataExpiracao = fun.FGetData(tempString).Date
            If dataExpiracao = Nothing Then Return False
            If dataExpiracao.Date > Now.Date.AddDays(180) Then Return False  'Valida Chave Por 180 dias

            'Verificar data do ultimo update e para o BASE
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            If ChaveLic.StartsWith("1") Then
                'É totalmente aberto, para já não importa nada.
                If ChaveLic.Length <> 1 Then
                    If Not ChaveLic.StartsWith("1ÿ") Then Return False
                End If

            ElseIf ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("3") Then
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 3 Then Return False 'Um mes

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then Return False
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 1 And tempString <> 2 And tempString <> 3 And tempString <> 4 Then Return False

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then
                    dataUltimoUpdate = fun.FGetData(ChaveLic).Date
                Else
                    dataUltimoUpdate = fun.FGetData(ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))).Date
                End If
                If dataUltimoUpdate = Nothing Then Return False

                If tempString = 0 Then If dataExpiracao.AddMonths(1) <> dataUltimoUpdate Then Return False
                If tempString = 1 Then If dataExpiracao.AddMonths(3) <> dataUltimoUpdate Then Return False
                If tempString = 2 Then If dataExpiracao.AddMonths(6) <> dataUltimoUpdate Then Return False
                If tempString = 3 Then If dataExpiracao.AddYears(1) <> dataUltimoUpdate Then Return False
            End If
        End If

        'Verificar PEDMANWEB
        If ChaveLic.Contains("ÿPEDMANWEBÿ") Then
            ' "ÿPEDMANWEBÿ" is eleven characters. It is distinct from the PEDMAN marker because of
            ' the separator placement.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿPEDMANWEBÿ") + 11)
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            dataExpiracao = fun.FGetData(tempString).Date
            If dataExpiracao = Nothing Then Return False
            If dataExpiracao.Date > Now.Date.AddDays(180) Then Return False  'Valida Chave Por 180 dias

            'Verificar data do ultimo update e para o BASE
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            If ChaveLic.StartsWith("1") Then
                'É totalmente aberto, para já não importa nada.
                If ChaveLic.Length <> 1 Then
                    If Not ChaveLic.StartsWith("1ÿ") Then Return False
                End If

            ElseIf ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("3") Then
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 3 Then Return False 'Um mes

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then Return False
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 1 And tempString <> 2 And tempString <> 3 And tempString <> 4 Then Return False

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then
                    dataUltimoUpdate = fun.FGetData(ChaveLic).Date
                Else
                    dataUltimoUpdate = fun.FGetData(ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))).Date
                End If
                If dataUltimoUpdate = Nothing Then Return False

                If tempString = 0 Then If dataExpiracao.AddMonths(1) <> dataUltimoUpdate Then Return False
                If tempString = 1 Then If dataExpiracao.AddMonths(3) <> dataUltimoUpdate Then Return False
                If tempString = 2 Then If dataExpiracao.AddMonths(6) <> dataUltimoUpdate Then Return False
                If tempString = 3 Then If dataExpiracao.AddYears(1) <> dataUltimoUpdate Then Return False
            End If
        End If

        'Verificar QUICKS
        If ChaveLic.Contains("ÿQUICKSÿ") Then
            ' "ÿQUICKSÿ" is eight characters, hence +8.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿQUICKSÿ") + 8)
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            dataExpiracao = fun.FGetData(tempString).Date
            If dataExpiracao = Nothing Then Return False
            If dataExpiracao.Date > Now.Date.AddDays(180) Then Return False  'Valida Chave Por 180 dias

            'Verificar data do ultimo update e para o BASE
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            If ChaveLic.StartsWith("1") Then
                'É totalmente aberto, para já não importa nada.
                If ChaveLic.Length <> 1 Then
                    If Not ChaveLic.StartsWith("1ÿ") Then Return False
                End If

            ElseIf ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("3") Then
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 3 Then Return False 'Um mes

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then Return False
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If tempString <> 0 And tempString <> 1 And tempString <> 2 And tempString <> 3 And tempString <> 4 Then Return False

                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                If ChaveLic.IndexOf("ÿ") = -1 Then
                    dataUltimoUpdate = fun.FGetData(ChaveLic).Date
                Else
                    dataUltimoUpdate = fun.FGetData(ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))).Date
                End If
                If dataUltimoUpdate = Nothing Then Return False

                If tempString = 0 Then If dataExpiracao.AddMonths(1) <> dataUltimoUpdate Then Return False
                If tempString = 1 Then If dataExpiracao.AddMonths(3) <> dataUltimoUpdate Then Return False
                If tempString = 2 Then If dataExpiracao.AddMonths(6) <> dataUltimoUpdate Then Return False
                If tempString = 3 Then If dataExpiracao.AddYears(1) <> dataUltimoUpdate Then Return False
            End If
        End If

        'Verificar TORNELINWEB
        If ChaveLic.Contains("ÿTORNELINWEBÿ") Then
            ' The web-access section has no base mode or period code. After its expiry it carries
            ' an access count, a date, and optional subscription and employed-access fields.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿTORNELINWEBÿ") + 14)
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            dataExpiracao = fun.FGetData(tempString).Date
            If dataExpiracao = Nothing Then Return False
            If dataExpiracao.Date > Now.Date.AddDays(180) Then Return False  'Valida Chave Por 180 dias

            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            ' The access count must be numeric. CInt rounds any fraction before the value is
            ' stored as the licensed accesses.
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            If Not IsNumeric(tempString) Then Return False
            AcessosLicenciados = CInt(tempString)
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            ' The date after the count may be the last field of the key.
            If ChaveLic.IndexOf("ÿ") = -1 Then
                tempString = ChaveLic
            Else
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            End If
            dataUltimoUpdate = fun.FGetData(tempString).Date
            If dataUltimoUpdate = Nothing Then Return False

            'Verificar data de fim de subscrição
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            ' If the date was the last field, IndexOf returns -1 and Substring(0) leaves ChaveLic
            ' unchanged. This block and the next then find no separator and are skipped.
            If ChaveLic.IndexOf("ÿ") <> -1 Then
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If IsNumeric(tempString) Then
                    ' A subscription flag of 0 moves the licensed count into the employed count.
                    ' For example, 10 licensed and 0 employed become 0 and 10, so their sum is
                    ' unchanged. A non-numeric flag is ignored but still consumed.
                    If CDbl(tempString) = 0 Then 'Já não está em subscrição
                        AcessosEmpregados = AcessosLicenciados
                        AcessosLicenciados = 0
                    End If
                End If
                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            End If

            ' The employed-access count is optional. When numeric, it replaces AcessosEmpregados,
            ' including any value moved there just above. It must then be followed by a date and
            ' by a field equal to 0.
            If ChaveLic.IndexOf("ÿ") <> -1 Then
                tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                If IsNumeric(tempString) Then
                    AcessosEmpregados = CInt(tempString)

                    ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                    If ChaveLic.IndexOf("ÿ") = -1 Then Return False
                    tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                    dataUltimoUpdate = fun.FGetData(tempString).Date
                    If dataUltimoUpdate = Nothing Then Return False

                    ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                    If ChaveLic.IndexOf("ÿ") = -1 Then Return False
                    tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                    If Not IsNumeric(tempString) Then Return False
                    ' CInt rounds, so "0.4" counts as 0 and passes.
                    If CInt(tempString) <> 0 Then Return False
                End If
            End If

            ' The combined count is compared with the required number. For example, 5 licensed
            ' plus 3 employed is 8, which is below 10 and shows the dialog; 10 or more goes
            ' straight to MwwWebCarregarAcesssos.
            If (AcessosLicenciados + AcessosEmpregados) < MwwWebNumeroAcessos Then
                ' The dialog receives both counts and the product, and is shown modally before its
                ' result is read.
                With AcessosMWREST
                    .AcessosLic = AcessosLicenciados
                    .AcessosEmp = AcessosEmpregados
                    .Produto = Produto
                    .ShowDialog()
                    If .DialogResult = System.Windows.Forms.DialogResult.OK Then
                        ' On OK, the users picked in the dialog are added to Funcionarios, which
                        ' is empty or holds only these. Any other dialog result rejects the key.
                        Funcionarios.AddRange(.Utilizadores)
                    Else
                        Return False
                    End If
                End With
            Else
                ' With enough accesses, loading goes through MwwWebCarregarAcesssos instead of the
                ' dialog.
                MwwWebCarregarAcesssos()
            End If


        End If

        'Verificar PEMP
        If ChaveLic.Contains("ÿPEMPÿ") Then
            ' "ÿPEMPÿ" is six characters. One numeric field and then a date follow, with no
            ' 180-day cap and no period rules.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿPEMPÿ") + 6)
            If ChaveLic.IndexOf("ÿ") = -1 Then Return False
            tempString = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
            If Not IsNumeric(tempString) Then Return False

            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
            If ChaveLic.IndexOf("ÿ") = -1 Then
                ' The date may end the key or be followed by more fields.
                dataUltimoUpdate = fun.FGetData(ChaveLic).Date
            Else
                dataUltimoUpdate = fun.FGetData(ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))).Date
            End If
            If dataUltimoUpdate = Nothing Then Return False
        End If

        'Verificar SAT
        If ChaveLic.Contains("ÿSATÿ") Then
            ' "ÿSATÿ" is five characters and is followed by a single date. Only its readability is
            ' checked.
            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿSATÿ") + 5)
            If ChaveLic.IndexOf("ÿ") = -1 Then
                dataUltimoUpdate = fun.FGetData(ChaveLic).Date
            Else
                dataUltimoUpdate = fun.FGetData(ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))).Date
            End If
            If dataUltimoUpdate = Nothing Then Return False
        End If

        ' Reaching this point means every check that applied has passed. Sections whose markers
        ' are absent impose nothing.
        Return True
    End Function
End Class
