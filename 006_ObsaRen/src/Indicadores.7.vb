Imports System.Data.OleDb


Partial Public Class Indicadores

#Region "Variaveis"

#End Region

#Region "Funções"

    '----------------------------------------------------------------------------------------------------------
    'Procedimento para calcular o TRQ atraves dos tempos de trabalho dos sistemas
    '----------------------------------------------------------------------------------------------------------
    Public Function CalcularTRQSistema(ByVal CodSistema As String) As Boolean

        ' Needs DSIndicadoresSistema and DSTempoReqSistema loaded first. The stored rows are read
        ' from that snapshot and are not reloaded after the writes below.
        Dim AcaoTabela As String = String.Empty
        Dim AnoTRQMin As Integer = -1
        Dim AnoTRQMax As Integer = -1
        Dim AcaoTabelaUpdateTotStr As String = String.Empty
        Dim DRec() As DataRow = Nothing
        Dim BD As New Functions
        Dim AnoX As Integer
        Dim Param(21) As Functions.Param
        Dim Registo As New Properties
        Dim RegAlterado As Boolean = False
        Dim ListaObjectos As New List(Of RegIndicador)
        Dim RegIndicador As New RegIndicador

        BD.Produto = Produto
        Registo.Produto = Produto

        'SELECT DA APLICABILIDADE TEMPO DO SISTEMA
        If DSIndicadoresSistema.Tables.Count <> 0 Then DRec = DSIndicadoresSistema.Tables(0).Select("CodTipInd = 'TRQ' AND CodSistem = '" & BD.FixString(CodSistema) & "'") Else DRec = Nothing
        If DRec IsNot Nothing AndAlso DRec.Length <> 0 Then
            Try
                For Each FilaRow As DataRow In DRec
                    ' Null columns become 0 or an empty string. A null year therefore matches no
                    ' computed year, and the row is later deleted.
                    RegIndicador = New RegIndicador With {
                        .CodIntIndicador = If(Not FilaRow.IsNull("UltTipInd"), FilaRow("UltTipInd"), 0),
                        .CodNamInd = If(Not FilaRow.IsNull("CodNamInd"), FilaRow("CodNamInd"), ""),
                        .AnoIndCal = If(Not FilaRow.IsNull("AnoIndCal"), FilaRow("AnoIndCal"), 0),
                        .JanIndCal = If(Not FilaRow.IsNull("JanIndCal"), FilaRow("JanIndCal"), 0),
                        .FevIndCal = If(Not FilaRow.IsNull("FevIndCal"), FilaRow("FevIndCal"), 0),
                        .MarIndCal = If(Not FilaRow.IsNull("MarIndCal"), FilaRow("MarIndCal"), 0),
                        .AbrIndCal = If(Not FilaRow.IsNull("AbrIndCal"), FilaRow("AbrIndCal"), 0),
                        .MaiIndCal = If(Not FilaRow.IsNull("MaiIndCal"), FilaRow("MaiIndCal"), 0),
                        .JunIndCal = If(Not FilaRow.IsNull("JunIndCal"), FilaRow("JunIndCal"), 0),
                        .JulIndCal = If(Not FilaRow.IsNull("JulIndCal"), FilaRow("JulIndCal"), 0),
                        .AgoIndCal = If(Not FilaRow.IsNull("AgoIndCal"), FilaRow("AgoIndCal"), 0),
                        .SetIndCal = If(Not FilaRow.IsNull("SetIndCal"), FilaRow("SetIndCal"), 0),
                        .OutIndCal = If(Not FilaRow.IsNull("OutIndCal"), FilaRow("OutIndCal"), 0),
                        .NovIndCal = If(Not FilaRow.IsNull("NovIndCal"), FilaRow("NovIndCal"), 0),
                        .DezIndCal = If(Not FilaRow.IsNull("DezIndCal"), FilaRow("DezIndCal"), 0),
                        .TotIndCal = If(Not FilaRow.IsNull("TotIndCal"), FilaRow("TotIndCal"), 0),
                        .UndTipInd = If(Not FilaRow.IsNull("UndTipInd"), FilaRow("UndTipInd"), "")
                    }

                    ListaObjectos.Add(RegIndicador)
                Next
            Catch ex As Exception
            End Try
        End If

        'CALCULAR TRQ SISTEMA
        If DSTempoReqSistema.Tables.Count <> 0 Then DRec = DSTempoReqSistema.Tables(0).Select("CodSistem = '" & BD.FixString(CodSistema) & "'") Else DRec = Nothing
        If DRec IsNot Nothing AndAlso DRec.Length <> 0 Then
            Try
                ' The first and last filtered rows give the lowest and highest year only because
                ' CarregarTempoReqSistemas orders by CodSistem and DatAptTmp. Any other row order
                ' would pick the wrong range.
                AnoTRQMin = If(DRec(0).IsNull("DatAptTmp"), -1, CDate(DRec(0).Item("DatAptTmp")).Year)
                AnoTRQMax = If(DRec(DRec.Length - 1).IsNull("DatAptTmp"), -1, CDate(DRec(DRec.Length - 1).Item("DatAptTmp")).Year)
                If Not AnoTRQMin = -1 And Not AnoTRQMax = -1 Then
                    ' The range always ends at the current year, whatever the last date says. For
                    ' example, a first date in 2019, a last in 2021 and a current year of 2024
                    ' give 2019 to 2024, which is six rows. A last date in a later year is cut
                    ' back, and a first date after the current year gives no years.
                    If Not AnoTRQMax = Now.Year Then AnoTRQMax = Now.Year
                    For AnoX = AnoTRQMin To AnoTRQMax
                        'CALCULO DOS CAMPOS STR
                        AcaoTabela = ""
                        ' Computed from the system's full filtered row set together with the year.
                        RegIndicador = CalcularTRQ(DRec, AnoX)

                        ' Only the first stored row for a year is matched and updated. Any further
                        ' rows with the same year stay in ListaObjectos and are deleted at the
                        ' end, so each year keeps exactly one TRQ row.
                        Dim RegTempoGar As RegIndicador = ListaObjectos.FirstOrDefault(Function(o) o.AnoIndCal = AnoX)
                        If Not RegTempoGar Is Nothing Then
                            'UPDATE
                            If Not RegTempoGar.CodNamInd = ConverterParamAutoIndicador("TRQ", Registo.Idioma) Then
                                AcaoTabela = "U"
                            ElseIf Not RegTempoGar.JanIndCal = RegIndicador.JanIndCal Then
                                AcaoTabela = "U"
                            ElseIf Not RegTempoGar.FevIndCal = RegIndicador.FevIndCal Then
                                AcaoTabela = "U"
                            ElseIf Not RegTempoGar.MarIndCal = RegIndicador.MarIndCal Then
                                AcaoTabela = "U"
                            ElseIf Not RegTempoGar.AbrIndCal = RegIndicador.AbrIndCal Then
                                AcaoTabela = "U"
                            ElseIf Not RegTempoGar.MaiIndCal = RegIndicador.MaiIndCal Then
                                AcaoTabela = "U"
                            ElseIf Not RegTempoGar.JunIndCal = RegIndicador.JunIndCal Then
                                AcaoTabela = "U"
                            ElseIf Not RegTempoGar.JulIndCal = RegIndicador.JulIndCal Then
                                AcaoTabela = "U"
                            ElseIf Not RegTempoGar.AgoIndCal = RegIndicador.AgoIndCal Then
                                AcaoTabela = "U"
                            ElseIf Not RegTempoGar.SetIndCal = RegIndicador.SetIndCal Then
                                AcaoTabela = "U"
                            ElseIf Not RegTempoGar.OutIndCal = RegIndicador.OutIndCal Then
                                AcaoTabela = "U"
                            ElseIf Not RegTempoGar.NovIndCal = RegIndicador.NovIndCal Then
                                AcaoTabela = "U"
                            ElseIf Not RegTempoGar.DezIndCal = RegIndicador.DezIndCal Then
                                AcaoTabela = "U"
                            ElseIf Not RegTempoGar.TotIndCal = RegIndicador.TotIndCal Then
                                AcaoTabela = "U"
                            ElseIf Not RegTempoGar.UndTipInd = "H" Then
                                AcaoTabela = "U"
                            End If

                            ' Removing the matched row, whether it changed or not, is what keeps
                            ' it out of the final delete.
                            ListaObjectos.Remove(RegTempoGar)
                        Else
                            AcaoTabela = "I"
                        End If

                        ' Param is reused for every year. All 22 entries are reassigned before
                        ' each write, so none carries a value over from the previous year.
                        If AcaoTabela = "I" Or AcaoTabela = "U" Then
                            Param(0).Campo = "CodTipEnt"
                            Param(0).Tipo = DbType.String
                            Param(0).Valor = "S"

                            Param(1).Campo = "CodSistem"
                            Param(1).Tipo = DbType.String
                            Param(1).Valor = CodSistema

                            Param(2).Campo = "CodObjeto"
                            Param(2).Tipo = DbType.String
                            Param(2).Valor = ""

                            Param(3).Campo = "CodCenCst"
                            Param(3).Tipo = DbType.String
                            Param(3).Valor = ""

                            Param(4).Campo = "CodCliNte"
                            Param(4).Tipo = DbType.String
                            Param(4).Valor = ""

                            Param(5).Campo = "CodTipInd"
                            Param(5).Tipo = DbType.String
                            Param(5).Valor = "TRQ"

                            Param(6).Campo = "CodNamInd"
                            Param(6).Tipo = DbType.String
                            ' Stored in the current language, the same value the comparison above
                            ' checks against.
                            Param(6).Valor = ConverterParamAutoIndicador("TRQ", Registo.Idioma)

                            Param(7).Campo = "AnoIndCal"
                            Param(7).Tipo = DbType.Double
                            Param(7).Valor = AnoX

                            Param(8).Campo = "JanIndCal"
                            Param(8).Tipo = DbType.Double
                            Param(8).Valor = RegIndicador.JanIndCal

                            Param(9).Campo = "FevIndCal"
                            Param(9).Tipo = DbType.Double
                            Param(9).Valor = RegIndicador.FevIndCal

                            Param(10).Campo = "MarIndCal"
                            Param(10).Tipo = DbType.Double
                            Param(10).Valor = RegIndicador.MarIndCal

                            Param(11).Campo = "AbrIndCal"
                            Param(11).Tipo = DbType.Double
                            Param(11).Valor = RegIndicador.AbrIndCal

                            Param(12).Campo = "MaiIndCal"
                            Param(12).Tipo = DbType.Double
                            Param(12).Valor = RegIndicador.MaiIndCal

                            Param(13).Campo = "JunIndCal"
                            Param(13).Tipo = DbType.Double
                            Param(13).Valor = RegIndicador.JunIndCal

                            Param(14).Campo = "JulIndCal"
                            Param(14).Tipo = DbType.Double
                            Param(14).Valor = RegIndicador.JulIndCal

                            Param(15).Campo = "AgoIndCal"
                            Param(15).Tipo = DbType.Double
                            Param(15).Valor = RegIndicador.AgoIndCal

                            Param(16).Campo = "SetIndCal"
                            Param(16).Tipo = DbType.Double
                            Param(16).Valor = RegIndicador.SetIndCal

                            Param(17).Campo = "OutIndCal"
                            Param(17).Tipo = DbType.Double
                            Param(17).Valor = RegIndicador.OutIndCal

                            Param(18).Campo = "NovIndCal"
                            Param(18).Tipo = DbType.Double
                            Param(18).Valor = RegIndicador.NovIndCal

                            Param(19).Campo = "DezIndCal"
                            Param(19).Tipo = DbType.Double
                            Param(19).Valor = RegIndicador.DezIndCal

                            Param(20).Campo = "TotIndCal"
                            Param(20).Tipo = DbType.Double
                            Param(20).Valor = RegIndicador.TotIndCal

                            Param(21).Campo = "UndTipInd"
                            Param(21).Tipo = DbType.String
                            ' The unit is always "H", so a stored row with any other unit is
                            ' rewritten.
                            Param(21).Valor = "H"

                            If AcaoTabela = "U" Then
                                ' The update is keyed by the stored UltTipInd. A row whose
                                ' UltTipInd was null carries 0 here.
                                If BD.BDActualizar("Indicadores", Param, "UltTipInd = " & RegTempoGar.CodIntIndicador) Then RegAlterado = True
                            ElseIf AcaoTabela = "I" Then
                                If BD.BDInserir("Indicadores", Param) Then RegAlterado = True
                            End If
                        End If
                    Next AnoX
                End If
            Catch ex As Exception
                ListaObjectos.Clear()
            End Try
        End If

        ' Rows still listed had no matching year in the computed range, such as years before the
        ' first request-time date or after the current year, and they are deleted. When the system
        ' has no request-time rows, or its first or last date is null, no year is computed and
        ' every stored TRQ row of the system is removed.
        For Each RegRestante As RegIndicador In ListaObjectos
            AcaoTabelaUpdateTotStr = AcaoTabelaUpdateTotStr & If(AcaoTabelaUpdateTotStr = "", "", ", ") & RegRestante.CodIntIndicador
        Next
        If Not AcaoTabelaUpdateTotStr = "" Then
            ' The keys are joined with commas, for example "12, 15", into a single IN list, so all
            ' leftover rows go in one statement.
            If BD.BDDelete("DELETE FROM Indicadores WHERE UltTipInd IN (" & AcaoTabelaUpdateTotStr & ")") Then RegAlterado = True
        End If

        ListaObjectos.Clear()

        ' True when at least one insert, update or delete reported success. Errors while reading
        ' or computing are caught and end that block, so a False result can also follow an error.
        Return RegAlterado
    End Function

    '----------------------------------------------------------------------------------------------------------
    'Procedimento para calcular as unidades das variaveis de uma fórmula de calculo
    '----------------------------------------------------------------------------------------------------------
    Public Function CalcularUnidadeFormula(ByVal Expressão As String) As String

        ' Reduces a formula to its unit. The innermost parentheses are resolved first by
        ' recursion, then every *, then /, then +, then -. Numbers drop out, "OK" marks a purely
        ' numeric part, and "UN" is neutral for * and /. For example, in "(H+H)/UN" the inner
        ' "H+H" gives "H", then "H/UN" gives "H". An empty result means a bracketed part had no
        ' unit, the parentheses do not pair, or different units were added or subtracted.
        Dim TmpCont As Integer = 0
        Dim Parametro1 As String = String.Empty
        Dim Parametro2 As String = String.Empty
        Dim PosInicial As Integer = 0
        Dim PosFinal As Integer = 0

        'Calcular todos os paranteses existentes de forma aninhada
        While Expressão.Contains("(") And Expressão.Contains(")")
            'Ciclo para identificar o primeiro parenteses sem parenteses internos
            For TmpCont = 0 To Expressão.Length - 1
                ' The first ( with no ( after it is the last opening parenthesis. In "A*(B/(C+D))"
                ' this selects "(C+D)" first.
                If Expressão(TmpCont) = "(" Then If Not Expressão.Substring(TmpCont + 1).Contains("(") Then PosInicial = TmpCont : Exit For
            Next
            'Ciclo para identificar o primeiro parenteses de fecho depois do primeiro parenteses sem parenteses internos
            For TmpCont = PosInicial To Expressão.Length - 1
                ' Only the first ) after that position closes the group.
                If Expressão(TmpCont) = ")" Then PosFinal = TmpCont : Exit For
            Next

            'Se a posição final do parenteses for maior que a posição inicial então foram encontrados parenteses sem parenteses internos
            If PosInicial < PosFinal Then
                'Isola a formula entre parentes sem parenteses internos(Parametro1)
                Parametro1 = Expressão.Substring(PosInicial + 1, PosFinal - PosInicial - 1)
                'Coloca os parenteses (Parametro2)
                Parametro2 = "(" & Parametro1 & ")"
                'Identifica se a formula dentro dos parenteses tem unidades identificadas e retorno a unidade resultante de calculo
                If Not CalcularUnidadeFormula(Parametro1) = String.Empty Then
                    'Se for o caso coloca em Parametro1 a unidade
                    Parametro1 = CalcularUnidadeFormula(Parametro1)
                Else
                    'Se a formula dentro dos parenteses não tiver unidades, todo o calculo tem de resultar vazio
                    Return String.Empty
                End If
                'Substitui entre parentes por as unidades resultantes de calculo
                Expressão = Expressão.Replace(Parametro2, Parametro1)
            Else
                'Se a posição final do parenteses for menor ou igual que a posição inicial não tem parenteses ou os parenteses não estão fechados e é uma formula inválda
                'Se uma formula estiver em uma coluna é mais fácil parenteses não estarem fechados devido ao comentário opcional
                Return String.Empty
            End If
        End While

        'Calcular todas as multiplicações
        While Expressão.Contains("*")
            'Isola o primeiro parametro (Parametro1)
            Parametro1 = Expressão.Substring(0, Expressão.IndexOf("*"))
            'Isola o segundo parametro (Parametro2)
            Parametro2 = Expressão.Substring(Expressão.IndexOf("*") + 1)

            'Verifica se o parametro 1 tem mais de uma componente e isola a ultima
            If Parametro1.Contains("*") Then Parametro1 = Parametro1.Substring(Parametro1.LastIndexOf("*") + 1)
            ' Multiplication runs before the other operators, so "/", "+" and "-" also end the
            ' left operand. In "A/2*H" the operand is "2", giving "A/H".
            If Parametro1.Contains("/") Then Parametro1 = Parametro1.Substring(Parametro1.LastIndexOf("/") + 1)
            If Parametro1.Contains("+") Then Parametro1 = Parametro1.Substring(Parametro1.LastIndexOf("+") + 1)
            If Parametro1.Contains("-") Then Parametro1 = Parametro1.Substring(Parametro1.LastIndexOf("-") + 1)
            Parametro1 = Parametro1.ToUpper

            'Verifica se o parametro 2 tem mais de uma componente e isola a primeira
            If Parametro2.Contains("*") Then Parametro2 = Parametro2.Substring(0, Parametro2.IndexOf("*"))
            ' Likewise the right operand stops at the next operator. In "H*2+A" it is "2".
            If Parametro2.Contains("/") Then Parametro2 = Parametro2.Substring(0, Parametro2.IndexOf("/"))
            If Parametro2.Contains("+") Then Parametro2 = Parametro2.Substring(0, Parametro2.IndexOf("+"))
            If Parametro2.Contains("-") Then Parametro2 = Parametro2.Substring(0, Parametro2.IndexOf("-"))
            Parametro2 = Parametro2.ToUpper

            'Verifica se parametro1 e parametro2 são numéricos
            If IsNumeric(Parametro1) And IsNumeric(Parametro2) Then Expressão = Expressão.ToUpper.Replace(Parametro1 & "*" & Parametro2, "OK")

            'Verifica se parametro1 é numérico e parametro2 não
            If IsNumeric(Parametro1) And Not IsNumeric(Parametro2) Then Expressão = Expressão.ToUpper.Replace(Parametro1 & "*" & Parametro2, Parametro2)

            'Verifica se parametro1 não é numérico e parametro2 é
            If Not IsNumeric(Parametro1) And IsNumeric(Parametro2) Then Expressão = Expressão.ToUpper.Replace(Parametro1 & "*" & Parametro2, Parametro1)

            'Se Parametro1 e Parametro2 forem iguais
            If Parametro1 = Parametro2 Then
                ' When a numeric case above already replaced the pair, these replacements find
                ' nothing and change nothing. Equal units collapse, so "H*H" gives "H" and no
                ' power is kept. "OK" and "UN" drop out. Different units join as "HxKM". The
                ' letter x is no operator, so the joined unit is never split again, even after a
                ' later replace upper-cases it.
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "*" & Parametro2, Parametro1)
            ElseIf Parametro1 = "OK" Then
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "*" & Parametro2, Parametro2)
            ElseIf Parametro2 = "OK" Then
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "*" & Parametro2, Parametro1)
            ElseIf Parametro1 = "UN" Then
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "*" & Parametro2, Parametro2)
            ElseIf Parametro2 = "UN" Then
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "*" & Parametro2, Parametro1)
            Else
                'Se as unidade forem diferentes
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "*" & Parametro2, Parametro1 & "x" & Parametro2)
            End If
        End While

        'Calcular todas as divisões
        While Expressão.Contains("/")
            'Isola o primeiro parametro (Parametro1)
            Parametro1 = Expressão.Substring(0, Expressão.IndexOf("/"))
            'Isola o segundo parametro (Parametro2)
            Parametro2 = Expressão.Substring(Expressão.IndexOf("/") + 1)

            'Verifica se o parametro 1 tem mais de uma componente e isola a ultima
            If Parametro1.Contains("/") Then Parametro1 = Parametro1.Substring(Parametro1.LastIndexOf("/") + 1)
            ' No "*" is left by now, so only "/", "+" and "-" end the operands.
            If Parametro1.Contains("+") Then Parametro1 = Parametro1.Substring(Parametro1.LastIndexOf("+") + 1)
            If Parametro1.Contains("-") Then Parametro1 = Parametro1.Substring(Parametro1.LastIndexOf("-") + 1)
            Parametro1 = Parametro1.ToUpper

            'Verifica se o parametro 2 tem mais de uma componente e isola a primeira
            If Parametro2.Contains("/") Then Parametro2 = Parametro2.Substring(0, Parametro2.IndexOf("/"))
            If Parametro2.Contains("+") Then Parametro2 = Parametro2.Substring(0, Parametro2.IndexOf("+"))
            If Parametro2.Contains("-") Then Parametro2 = Parametro2.Substring(0, Parametro2.IndexOf("-"))
            Parametro2 = Parametro2.ToUpper

            'Verifica se parametro1 e parametro2 são numéricos
            If IsNumeric(Parametro1) And IsNumeric(Parametro2) Then Expressão = Expressão.ToUpper.Replace(Parametro1 & "/" & Parametro2, "OK")

            'Verifica se parametro1 é numérico e parametro2 não
            If IsNumeric(Parametro1) And Not IsNumeric(Parametro2) Then Expressão = Expressão.ToUpper.Replace(Parametro1 & "/" & Parametro2, Parametro2)

            'Verifica se parametro1 não é numérico e parametro2 é
            If Not IsNumeric(Parametro1) And IsNumeric(Parametro2) Then Expressão = Expressão.ToUpper.Replace(Parametro1 & "/" & Parametro2, Parametro1)

            'Se Parametro1 e Parametro2 forem iguais
            If Parametro1 = Parametro2 Then
                ' Same rules as for multiplication, except that different units join as "H:KM".
                ' The ":" is not an operator and is not split again.
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "/" & Parametro2, Parametro1)
            ElseIf Parametro1 = "OK" Then
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "/" & Parametro2, Parametro2)
            ElseIf Parametro2 = "OK" Then
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "/" & Parametro2, Parametro1)
            ElseIf Parametro1 = "UN" Then
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "/" & Parametro2, Parametro2)
            ElseIf Parametro2 = "UN" Then
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "/" & Parametro2, Parametro1)
            Else
                'Se as unidade forem diferentes
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "/" & Parametro2, Parametro1 & ":" & Parametro2)
            End If
        End While

        'Calcular todas as adições
        While Expressão.Contains(" +") Or Expressão.Contains("+ ")
            Expressão = Expressão.Replace(" +", "+").Replace("+ ", "+")
        End While
        While Expressão.Contains("+")
            'Isola o primeiro parametro (Parametro1)
            Parametro1 = Expressão.Substring(0, Expressão.IndexOf("+")).Trim
            'Isola o segundo parametro (Parametro2)
            Parametro2 = Expressão.Substring(Expressão.IndexOf("+") + 1).Trim

            'Verifica se o parametro 1 tem mais de uma componente e isola a ultima
            If Parametro1.Contains("+") Then Parametro1 = Parametro1.Substring(Parametro1.LastIndexOf("+") + 1)
            If Parametro1.Contains("-") Then Parametro1 = Parametro1.Substring(Parametro1.LastIndexOf("-") + 1)
            Parametro1 = Parametro1.ToUpper

            'Verifica se o parametro 2 tem mais de uma componente e isola a primeira
            If Parametro2.Contains("+") Then Parametro2 = Parametro2.Substring(0, Parametro2.IndexOf("+"))
            If Parametro2.Contains("-") Then Parametro2 = Parametro2.Substring(0, Parametro2.IndexOf("-"))
            Parametro2 = Parametro2.ToUpper

            'Verifica se parametro1 e parametro2 são numéricos
            If IsNumeric(Parametro1) And IsNumeric(Parametro2) Then Expressão = Expressão.ToUpper.Replace(Parametro1 & "+" & Parametro2, "OK")

            'Verifica se parametro1 é numérico e parametro2 não
            If IsNumeric(Parametro1) And Not IsNumeric(Parametro2) Then Expressão = Expressão.ToUpper.Replace(Parametro1 & "+" & Parametro2, Parametro2)

            'Verifica se parametro1 não é numérico e parametro2 é
            If Not IsNumeric(Parametro1) And IsNumeric(Parametro2) Then Expressão = Expressão.ToUpper.Replace(Parametro1 & "+" & Parametro2, Parametro1)

            'Se Parametro1 e Parametro2 forem iguais
            If Parametro1 = Parametro2 Then
                ' For addition only numbers, equal units and "OK" reduce. "H+H" gives "H" and
                ' "2+H" gives "H".
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "+" & Parametro2, Parametro1)
            ElseIf Parametro1 = "OK" Then
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "+" & Parametro2, Parametro2)
            ElseIf Parametro2 = "OK" Then
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "+" & Parametro2, Parametro1)
            ElseIf Not IsNumeric(Parametro1) And Not IsNumeric(Parametro2) Then
                Return String.Empty
            End If
        End While

        'Calcular todas as diferenças
        While Expressão.Contains(" -") Or Expressão.Contains("- ")
            Expressão = Expressão.Replace(" -", "-").Replace("- ", "-")
        End While
        While Expressão.Contains("-")
            'Isola o primeiro parametro (Parametro1)
            Parametro1 = Expressão.Substring(0, Expressão.IndexOf("-")).Trim
            'Isola o segundo parametro (Parametro2)
            Parametro2 = Expressão.Substring(Expressão.IndexOf("-") + 1).Trim

            'Verifica se o parametro 1 tem mais de uma componente e isola a ultima
            If Parametro1.Contains("-") Then Parametro1 = Parametro1.Substring(Parametro1.LastIndexOf("-") + 1)
            ' By now "-" is the only operator that can remain.
            Parametro1 = Parametro1.ToUpper

            'Verifica se o parametro 2 tem mais de uma componente e isola a primeira
            If Parametro2.Contains("-") Then Parametro2 = Parametro2.Substring(0, Parametro2.IndexOf("-"))
            Parametro2 = Parametro2.ToUpper

            'Verifica se parametro1 e parametro2 são numéricos
            If IsNumeric(Parametro1) And IsNumeric(Parametro2) Then Expressão = Expressão.ToUpper.Replace(Parametro1 & "-" & Parametro2, "OK")

            'Verifica se parametro1 é numérico e parametro2 não
            If IsNumeric(Parametro1) And Not IsNumeric(Parametro2) Then Expressão = Expressão.ToUpper.Replace(Parametro1 & "-" & Parametro2, Parametro2)

            'Verifica se parametro1 não é numérico e parametro2 é
            If Not IsNumeric(Parametro1) And IsNumeric(Parametro2) Then Expressão = Expressão.ToUpper.Replace(Parametro1 & "-" & Parametro2, Parametro1)

            'Se Parametro1 e Parametro2 forem iguais
            If Parametro1 = Parametro2 Then
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "-" & Parametro2, Parametro1)
            ElseIf Parametro1 = "OK" Then
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "-" & Parametro2, Parametro2)
            ElseIf Parametro2 = "OK" Then
                Expressão = Expressão.ToUpper.Replace(Parametro1 & "-" & Parametro2, Parametro1)
            ElseIf Not IsNumeric(Parametro1) And Not IsNumeric(Parametro2) Then
                Return String.Empty
            End If
        End While

        ' A formula without operators or parentheses comes back exactly as given, without
        ' upper-casing: a lone "2" returns "2", while "2*3" returns "OK".
        Return Expressão

    End Function

    '----------------------------------------------------------------------------------------------------------
    'Procedimento para carregar os indicadores de tempo
    '----------------------------------------------------------------------------------------------------------
    Private Sub CarregarIndicadoresTemposObjectos()

        Dim Sql As String
        Dim BD As New Functions

        BD.Produto = Produto

        ' Object rows are ordered by object, type and year. 'RF' is loaded here but not for
        ' systems.
        Sql = "SELECT UltTipInd, CodObjeto, CodTipInd, CodNamInd, AnoIndCal, JanIndCal, FevIndCal, MarIndCal, AbrIndCal, MaiIndCal, " & _
        "JunIndCal, JulIndCal, AgoIndCal, SetIndCal, OutIndCal, NovIndCal, DezIndCal, TotIndCal, UndTipInd FROM Indicadores " & _
        "WHERE CodTipEnt = 'O' AND CodTipInd IN ('RF', 'TRQ', 'TIM', 'TF') ORDER BY CodObjeto, CodTipInd, AnoIndCal"

        DSIndicadoresObjecto = BD.BDSelect(Sql)

    End Sub

    Private Sub CarregarIndicadoresTemposSistemas()

        Dim Sql As String
        Dim BD As New Functions

        BD.Produto = Produto

        ' Only system rows (CodTipEnt 'S') are loaded. CalcularTRQSistema then narrows them by
        ' 'TRQ' and the system code.
        Sql = "SELECT UltTipInd, CodSistem, CodTipInd, CodNamInd, AnoIndCal, JanIndCal, FevIndCal, MarIndCal, AbrIndCal, MaiIndCal, " & _
        "JunIndCal, JulIndCal, AgoIndCal, SetIndCal, OutIndCal, NovIndCal, DezIndCal, TotIndCal, UndTipInd FROM Indicadores " & _
        "WHERE CodTipEnt = 'S' AND CodTipInd IN ('TRQ', 'TIM', 'TF') ORDER BY CodSistem, CodTipInd, AnoIndCal"

        DSIndicadoresSistema = BD.BDSelect(Sql)

    End Sub

    '----------------------------------------------------------------------------------------------------------
    'Procedimento para carregar os objectos do tipo Requisições
    '----------------------------------------------------------------------------------------------------------
    Private Sub CarregarTempoFuncObjectos()

        Dim StrSql As String = String.Empty
        Dim BD As New Functions

        BD.Produto = Produto

        ' Only object rows ('O') are loaded, ordered by object and date.
        StrSql = _
        "SELECT UltAptTmp, CodTipReg, CodObjeto, CodSistem, DatAptTmp, OptAptTmp, CodObjRef, FctAptTmp " & _
        "FROM TempoFunc " & _
        "WHERE CodTipReg = 'O' " & _
        "ORDER BY CodObjeto, DatAptTmp"

        DSTempoFuncObjecto = BD.BDSelect(StrSql)

    End Sub

    Private Sub CarregarTempoFuncSistemas()

        Dim StrSql As String = String.Empty
        Dim BD As New Functions

        BD.Produto = Produto

        StrSql = _
        "SELECT UltAptTmp, CodTipReg, CodObjeto, CodSistem, DatAptTmp, OptAptTmp, CodObjRef, FctAptTmp " & _
        "FROM TempoFunc " & _
        "WHERE CodTipReg = 'S' " & _
        "ORDER BY CodSistem, DatAptTmp"

        DSTempoFuncSistema = BD.BDSelect(StrSql)

    End Sub

    Private Sub CarregarTempoReqObjectos()
        Dim StrSql As String = String.Empty
        Dim BD As New Functions

        BD.Produto = Produto

        StrSql = _
        "SELECT CodObjeto, UltAptTmp, DatAptTmp, FlgAptTmp, SegTmpVal, TerTmpVal, QuaTmpVal, QuiTmpVal, SexTmpVal, SabTmpVal, " & _
        "DomTmpVal, ValTmpSem FROM TempoReq WHERE CodTipReg = 'O' ORDER BY CodObjeto, DatAptTmp"

        DSTempoReqObjecto = BD.BDSelect(StrSql)
    End Sub

    Private Sub CarregarTempoReqSistemas()
        Dim StrSql As String = String.Empty
        Dim BD As New Functions

        BD.Produto = Produto

        ' The DatAptTmp order within each system is what CalcularTRQSistema relies on to read the
        ' first and last year.
        StrSql = _
        "SELECT CodSistem, UltAptTmp, DatAptTmp, FlgAptTmp, SegTmpVal, TerTmpVal, QuaTmpVal, QuiTmpVal, SexTmpVal, SabTmpVal, " & _
        "DomTmpVal, ValTmpSem FROM TempoReq WHERE CodTipReg = 'S' ORDER BY CodSistem, DatAptTmp"

        DSTempoReqSistema = BD.BDSelect(StrSql)
    End Sub


#End Region

End Class
