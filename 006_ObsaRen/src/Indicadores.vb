Imports WinCtrl.Utils
Imports Microsoft.VisualBasic.FileIO


Partial Public Class Indicadores
    ''' <summary>
    ''' DSTempoFuncObjecto, DSTempoFuncSistema, DSTempoReqObjecto and DSTempoReqSistema are private
    ''' and not used by the methods in this file.
    ''' </summary>
    Dim DSTempoFuncObjecto As New DataSet
    Dim DSTempoFuncSistema As New DataSet
    Dim DSTempoReqObjecto As New DataSet
    Dim DSTempoReqSistema As New DataSet
    Public DSIndicadoresObjecto As New DataSet
    Public DSIndicadoresSistema As New DataSet
    ''' <summary>
    ''' Produto must be set before ApagarParamAutoDuplicado runs, because it is handed to the
    ''' Functions and Properties helpers built there.
    ''' </summary>
    Public Produto As String

#Region "Variaveis Não Dinâmicas"
    ''' <summary>
    ''' Each array holds 33 codes, and the arrays share the same slot order. Some arrays repeat a
    ''' code (PL has "IKZ", "LPKZN" and "CZO" twice, NO has "PVK", "APAO" and "APAOI" twice, HU has
    ''' "NWOSZ" twice), so a lookup by text finds only the first slot.
    ''' </summary>
    Private ReadOnly EN() As Object = {"MC", "SMC", "COCM", "CMC", "IPC", "MTC", "CTC", "NWO", "NWOS", "NOCW", "NFA", "NWONP", "NWON", "NWOCN", "NWOC", "NWR", "NWRC", "NWRR", "RR", "RQT", "OPT", "DTRF", "DTRM", "WT", "TP", "TM", "TM-T", "RT", "RT-T", "TMH", "PMMH", "NMMH", "CMMH"}
    Private ReadOnly ES() As Object = {"CM", "CMP", "CMCD", "CMC", "CPI", "CLM", "CSE", "NOT", "NOTP", "NOTCD", "NAV", "NOTR", "NOTRP", "NOTRN", "NOTRC", "NPT", "NPA", "NPR", "RF", "TRQ", "TF", "TIA", "TIM", "TDE", "PDI", "TDM", "TDM-T", "TDR", "TDR-T", "HHT", "HHMP", "HHMN", "HHMC"}
    Private ReadOnly PT() As Object = {"CM", "CMP", "CMCD", "CMC", "CPI", "CLM", "CSE", "NOT", "NOTP", "NOTCD", "NAV", "NOTR", "NOTRP", "NOTRN", "NOTRC", "NPT", "NPA", "NPR", "RF", "TRQ", "TF", "TIA", "TIM", "TDE", "PDI", "TDM", "TDM-T", "TDR", "TDR-T", "HHT", "HHMP", "HHMN", "HHMC"}
    Private ReadOnly RO() As Object = {"CM", "CMP", "CMCD", "CMC", "CPI", "CTM", "CTC", "NFL", "NFLP", "NFLAD", "NAV", "NFLNR", "NFLSN", "NFLCN", "NFLNC", "NCM", "NCMC", "NCMR", "RF", "TLN", "TF", "TIDD", "TIDM", "TDA", "PDI", "TDM", "TDM-T", "TDR", "TDR-T", "OMT", "OMMP", "OMMN", "OMMC"}
    Private ReadOnly FR() As Object = {"CM", "CMP", "CMCD", "CMC", "CPI", "CLM", "CSE", "NOT", "NOTP", "NOTCD", "NAV", "NOTR", "NOTRP", "NOTRN", "NOTRC", "NPT", "NPA", "NPR", "RF", "TRQ", "TF", "TIA", "TIM", "TDE", "PDI", "TDM", "TDM-T", "TDR", "TDR-T", "HHT", "HHMP", "HHMN", "HHMC"}
    Private ReadOnly BR() As Object = {"CM", "CMP", "CMCD", "CMC", "CPI", "CLM", "CSE", "NOS", "NOSP", "NOSCD", "NAV", "NOSR", "NOSRP", "NOSRN", "NOSRC", "NPT", "NCA", "NCR", "RF", "TRQ", "TF", "TIA", "TIM", "TDE", "PDI", "TDM", "TDM-T", "TDR", "TDR-T", "HGT", "HHMP", "HHMN", "HHMC"}
    Private ReadOnly RU() As Object = {"РТ", "РСТО", "СPЗВР", "РКТО", "ВРП", "ОМР", "РП", "№ЗВР", "NСЗВР", "№PЗВР", "ЧОО", "ЧНЗВР", "HСЗВР", "HPЗВР", "HKЗВР", "ЧРЗ", "№ЗЗA", "№OЗA", "ЗР", "ТБВ", "ВЭ", "ВПКС", "ВПКТО", "ОВА", "ГИ", "ВТО", "BTO-T", "ВР", "BP-T", "ИЧЧ", "ЧЧСТО", "ВЧЧРР", "ЧЧКТО"}
    Private ReadOnly VN() As Object = {"MC", "SMC", "COCM", "CMC", "IPC", "MTC", "CTC", "NWO", "NWOS", "NOCW", "NFA", "NWONP", "NWON", "NWOCN", "NWOC", "NWR", "NWRC", "NWRR", "RR", "RQT", "OPT", "DTRF", "DTRM", "WT", "TP", "TM", "TM-T", "RT", "RT-T", "TMH", "PMMH", "NMMH", "CMMH"}
    Private ReadOnly IT() As Object = {"CM", "CMP", "CDA", "CMC", "ICC", "CMM", "CTC", "NFL", "NFLP", "NFLAD", "NAV", "NFLNR", "NFLPR", "NFLCN", "NFLDA", "NR", "NRDMF", "NRDMR", "RF", "TLN", "TO", "TIDD", "TIDL", "TDA", "PDI", "TDM", "TDM-T", "TPR", "TPR-T", "OLT", "OLMP", "OLAD", "OLMC"}
    Private ReadOnly CZ() As Object = {"MC", "SMC", "COCM", "CMC", "IPC", "MTC", "CTC", "NWO", "NWOS", "NOCW", "NFA", "NWONP", "NWON", "NWOCN", "NWOC", "NWR", "NWRC", "NWRR", "RR", "RQT", "OPT", "DTRF", "DTRM", "WT", "TP", "TM", "TM-T", "RT", "RT-T", "TMH", "PMMH", "NMMH", "CMMH"}
    Private ReadOnly PL() As Object = {"KO", "SKK", "PKK", "NKE", "WWP", "KM", "CW", "IKZ", "IKZ", "LPKZ", "LNZ", "NKZNW", "ISKZN", "LPKZN", "LPKZN", "LZ", "IWZM", "LOZP", "DR", "WC", "CP", "CPF", "PZO", "CZO", "CZI", "CZO", "CZO-T", "CZN", "CZN-T", "COR", "SOR", "PKR", "NRK"}
    Private ReadOnly NO() As Object = {"VK", "PVK", "PVK", "IPV", "IPK", "MK", "LK", "AAO", "APAO", "APAO", "IPAO", "AAOIU", "APAOI", "APAOI", "AIPAO", "AAF", "AUAF", "AAAF", "LR", "TB", "DT", "NTF", "NTV", "VT", "PT", "BT", "BTT", "RT", "RTT", "TVT", "PEVT", "PVT", "IPVT"}
    Private ReadOnly TH() As Object = {"MC", "SMC", "COCM", "CMC", "IPC", "MTC", "CTC", "NWO", "NWOS", "NOCW", "NFA", "NWONP", "NWON", "NWOCN", "NWOC", "NWR", "NWRC", "NWRR", "RR", "RQT", "OPT", "DTRF", "DTRM", "WT", "TP", "TM", "TM-T", "RT", "RT-T", "TMH", "PMMH", "NMMH", "CMMH"}
    Private ReadOnly DE() As Object = {"MC", "SMC", "COCM", "CMC", "IPC", "MTC", "CTC", "NWO", "NWOS", "NOCW", "NFA", "NWONP", "NWON", "NWOCN", "NWOC", "NWR", "NWRC", "NWRR", "RR", "RQT", "OPT", "DTRF", "DTRM", "WT", "TP", "TM", "TM-T", "RT", "RT-T", "TMH", "PMMH", "NMMH", "CMMH"}
    Private ReadOnly CN() As Object = {"MC", "SMC", "COCM", "CMC", "IPC", "MTC", "CTC", "NWO", "NWOS", "NOCW", "NFA", "NWONP", "NWON", "NWOCN", "NWOC", "NWR", "NWRC", "NWRR", "RR", "RQT", "OPT", "DTRF", "DTRM", "WT", "TP", "TM", "TM-T", "RT", "RT-T", "TMH", "PMMH", "NMMH", "CMMH"}
    Private ReadOnly SA() As Object = {"MC", "SMC", "COCM", "CMC", "IPC", "MTC", "CTC", "NWO", "NWOS", "NOCW", "NFA", "NWONP", "NWON", "NWOCN", "NWOC", "NWR", "NWRC", "NWRR", "RR", "RQT", "OPT", "DTRF", "DTRM", "WT", "TP", "TM", "TM-T", "RT", "RT-T", "TMH", "PMMH", "NMMH", "CMMH"}
    Private ReadOnly NL() As Object = {"MC", "SMC", "COCM", "CMC", "IPC", "MTC", "CTC", "NWO", "NWOS", "NOCW", "NFA", "NWONP", "NWON", "NWOCN", "NWOC", "NWR", "NWRC", "NWRR", "RR", "RQT", "OPT", "DTRF", "DTRM", "WT", "TP", "TM", "TM-T", "RT", "RT-T", "TMH", "PMMH", "NMMH", "CMMH"}
    Private ReadOnly HU() As Object = {"MC", "SMC", "COCM", "CMC", "IPC", "MTC", "CTC", "NEM", "NWOSZ", "NWOS", "NFA", "NWOSZ", "NWON", "NWOCN", "NWOC", "NWR", "NWRC", "NWRR", "RR", "RQT", "OPT", "DTRF", "DTRM", "WT", "TP", "TM", "TM-T", "RT", "RT-T", "TMH", "PMMH", "NMMH", "CMMH"}
    Private ReadOnly HR() As Object = {"MC", "SMC", "COCM", "CMC", "IPC", "MTC", "CTC", "NWO", "NWOS", "NOCW", "NFA", "NWONP", "NWON", "NWOCN", "NWOC", "NWR", "NWRC", "NWRR", "RR", "RQT", "OPT", "DTRF", "DTRM", "WT", "TP", "TM", "TM-T", "RT", "RT-T", "TMH", "PMMH", "NMMH", "CMMH"}
    Private ReadOnly BA() As Object = {"MC", "SMC", "COCM", "CMC", "IPC", "MTC", "CTC", "NWO", "NWOS", "NOCW", "NFA", "NWONP", "NWON", "NWOCN", "NWOC", "NWR", "NWRC", "NWRR", "RR", "RQT", "OPT", "DTRF", "DTRM", "WT", "TP", "TM", "TM-T", "RT", "RT-T", "TMH", "PMMH", "NMMH", "CMMH"}
    Private ReadOnly SR() As Object = {"MC", "SMC", "COCM", "CMC", "IPC", "MTC", "CTC", "NWO", "NWOS", "NOCW", "NFA", "NWONP", "NWON", "NWOCN", "NWOC", "NWR", "NWRC", "NWRR", "RR", "RQT", "OPT", "DTRF", "DTRM", "WT", "TP", "TM", "TM-T", "RT", "RT-T", "TMH", "PMMH", "NMMH", "CMMH"}
#End Region

#Region "Métodos/Funções"

    ''' <summary>
    ''' Deletes every indicator row of the given entity type when a row for the same entity,
    ''' CodTipInd and AnoIndCal has a lower UltTipInd. The row with the lowest UltTipInd survives,
    ''' and rows that tie on it are all kept.
    ''' </summary>
    Public Sub ApagarParamAutoDuplicado(TipoEntidade As String)
        Dim Sql As String = String.Empty
        Dim Funcao As New Functions With {.Produto = Produto}
        Dim Sistema As New Properties With {.Produto = Produto}
        ' Nothing is deleted unless MotorBD is "SQL". A TipoEntidade other than P, S, O, C or E
        ' also deletes nothing.
        If Sistema.MotorBD = "SQL" Then
            If TipoEntidade = "P" Then
                ' The "DELETE alias FROM table, table" self-join is SQL Server syntax. For P no
                ' entity column is compared, so all P rows with the same indicator and year form
                ' one group. Example: UltTipInd 1, 2 and 3 in one group leaves only the row with
                ' 1.
                Sql = "DELETE Dupes FROM Indicadores Dupes, Indicadores FullTable" & _
                      " WHERE Dupes.CodTipEnt = 'P'" & _
                      " AND Dupes.CodTipEnt = FullTable.CodTipEnt" & _
                      " AND Dupes.CodTipInd = FullTable.CodTipInd" & _
                      " AND Dupes.AnoIndCal = FullTable.AnoIndCal" & _
                      " AND Dupes.UltTipInd > FullTable.UltTipInd"
                Funcao.BDDelete(Sql)
            ElseIf TipoEntidade = "S" Then
                Sql = "DELETE Dupes FROM Indicadores Dupes, Indicadores FullTable" & _
                        " WHERE Dupes.CodTipEnt = 'S'" & _
                        " AND Dupes.CodTipEnt = FullTable.CodTipEnt" & _
                        " AND Dupes.CodSistem = FullTable.CodSistem" & _
                        " AND Dupes.CodTipInd = FullTable.CodTipInd" & _
                        " AND Dupes.AnoIndCal = FullTable.AnoIndCal" & _
                        " AND Dupes.UltTipInd > FullTable.UltTipInd"
                Funcao.BDDelete(Sql)
            ElseIf TipoEntidade = "O" Then
                Sql = "DELETE Dupes FROM Indicadores Dupes, Indicadores FullTable" & _
                        " WHERE Dupes.CodTipEnt = 'O'" & _
                        " AND Dupes.CodTipEnt = FullTable.CodTipEnt" & _
                        " AND Dupes.CodObjeto = FullTable.CodObjeto" & _
                        " AND Dupes.CodTipInd = FullTable.CodTipInd" & _
                        " AND Dupes.AnoIndCal = FullTable.AnoIndCal" & _
                        " AND Dupes.UltTipInd > FullTable.UltTipInd"
                Funcao.BDDelete(Sql)
            ElseIf TipoEntidade = "C" Then
                Sql = "DELETE Dupes FROM Indicadores Dupes, Indicadores FullTable" & _
                        " WHERE Dupes.CodTipEnt = 'C'" & _
                        " AND Dupes.CodTipEnt = FullTable.CodTipEnt" & _
                        " AND Dupes.CodCenCst = FullTable.CodCenCst" & _
                        " AND Dupes.CodTipInd = FullTable.CodTipInd" & _
                        " AND Dupes.AnoIndCal = FullTable.AnoIndCal" & _
                        " AND Dupes.UltTipInd > FullTable.UltTipInd"
                Funcao.BDDelete(Sql)
            ElseIf TipoEntidade = "E" Then
                Sql = "DELETE Dupes FROM Indicadores Dupes, Indicadores FullTable" & _
                        " WHERE Dupes.CodTipEnt = 'E'" & _
                        " AND Dupes.CodTipEnt = FullTable.CodTipEnt" & _
                        " AND Dupes.CodCliNte = FullTable.CodCliNte" & _
                        " AND Dupes.CodTipInd = FullTable.CodTipInd" & _
                        " AND Dupes.AnoIndCal = FullTable.AnoIndCal" & _
                        " AND Dupes.UltTipInd > FullTable.UltTipInd"
                Funcao.BDDelete(Sql)
            End If
        End If
    End Sub

    ' Esta função não pode tratar de RAZÕES: A/B com A e B em separado x/y
    ' Optimizada 02 Jul 2006
    ' Agora trata pelo menos alguns casos de valores negativos variáveis/números
    Public Function CalcularFormula(Expressão As String) As Double
        ' Returns +Infinity when any division by zero happens, even inside brackets. Returns 0
        ' when brackets do not match or the text left over is not a number.
        Dim Index As Integer = 0
        Dim SubExpressão As String = String.Empty
        Dim SubExpressãoString As String = String.Empty
        Dim TermoLimiteEsquerdo As String = String.Empty
        Dim By As String = String.Empty
        Dim PosiçãoMultiplicacao As Integer = -1
        Dim PosiçãoDivisao As Integer = -1
        Dim PosiçãoSoma As Integer = -1
        Dim PosiçãoSubtração As Integer = -1
        Dim PosiçãoParentesis2 As Integer = 0
        Dim PosiçãoParentesis3 As Integer = 0
        Dim ValorCalculado As Double = 0

        ' Spaces are stripped so the operand texts cut out below match the exact substrings that
        ' Replace and Remove look for, e.g. "3 * 4" becomes "3*4".
        Expressão = Expressão.Replace(" ", "")

        ' Se só for um número, devolve o número!
        If IsNumeric(Expressão) Then
            ' A plain number equal to +Infinity is returned at once. Other plain numbers go
            ' through the loops untouched and are parsed at the end.
            If CDbl(Expressão) = Double.PositiveInfinity Then
                Return Double.PositiveInfinity
            End If
        End If

        ' The loop runs only while both kinds of bracket are present. A lone "(" or ")" is left in
        ' place, and the final parse then returns 0.
        Do While Expressão.Contains("(") And Expressão.Contains(")")

            ' Procura pela primeira abertura de parêntesis
            ' Só vai tratar DEPOIS de já ter calculado o parêntesis que estiver lá mais para o Final!
            For Index = 0 To Expressão.Length - 1
                If Expressão(Index) = "(" Then
                    ' Só se trata duma expressão de um nível!!! se houver mais níveis, vai para o final
                    If Expressão.Substring(Index + 1).Contains("(") = False Then
                        PosiçãoParentesis2 = Index
                        Exit For
                    End If
                End If
            Next Index
            ' Procura pelo fecho de parêntesis correspondente
            For Index = PosiçãoParentesis2 To Expressão.Length - 1
                If Expressão(Index) = ")" Then
                    PosiçãoParentesis3 = Index
                    Exit For
                End If
            Next Index
            If PosiçãoParentesis2 < PosiçãoParentesis3 Then
                ' Example: for "2*(3+4)", the positions are 2 and 6, so the inner text is "3+4".
                SubExpressão = Expressão.Substring(PosiçãoParentesis2 + 1, (PosiçãoParentesis3) - (PosiçãoParentesis2) - 1)
                SubExpressãoString = "(" & SubExpressão & ")"
                ' Calcula recursivamente
                If CalcularFormula(SubExpressão) <> Double.PositiveInfinity Then
                    ' The result becomes text with the current culture and is parsed back later
                    ' with the same culture. Every identical "(…)" in the formula is replaced by
                    ' it.
                    SubExpressão = CalcularFormula(SubExpressão)
                Else
                    Return Double.PositiveInfinity
                End If
                ' Envia o resultado recursivo para o ponto de chamada recursiva...
                Expressão = Expressão.Replace(SubExpressãoString, SubExpressão)
            Else
                ' A ")" that does not follow the chosen "(" makes the whole formula 0.
                Return 0
            End If
        Loop

        ' **** PROCURA E CALCULA AS MULTIPLICAÇÕES E DIVISÕES PRIMEIRO ****
        Do While Expressão.Contains("*") Or Expressão.Contains("/")

            PosiçãoMultiplicacao = Expressão.IndexOf("*")
            PosiçãoDivisao = Expressão.IndexOf("/")
            By = ""
            ValorCalculado = 0

            ' Taking whichever of * and / comes first keeps same-precedence steps in left-to-right
            ' order. Example: "8/4*2" gives 4, not 1.
            If PosiçãoMultiplicacao <> -1 And PosiçãoDivisao <> -1 Then
                If PosiçãoMultiplicacao < PosiçãoDivisao Then
                    By = "*"
                Else
                    By = "/"
                End If
            ElseIf PosiçãoMultiplicacao <> -1 And PosiçãoDivisao = -1 Then
                By = "*"
            ElseIf PosiçãoMultiplicacao = -1 And PosiçãoDivisao <> -1 Then
                By = "/"
            End If

            ' Retira do demais da expressão as duas sub-expressões betwwen signs -- workarounds...
            ' 1. se estiver na primeira posição a termo da esquerda
            TermoLimiteEsquerdo = Expressão.Substring(0, Expressão.IndexOf(By))
            ' 2. se estiver na ultima posição a termo da direita...
            SubExpressão = Expressão.Substring(Expressão.IndexOf(By) + 1)

            ' **************************
            ' Trata depois a sub-expressao da esquerda
            ' ATENÇÃO: aqui poderá existir algo à direita desta sub-expressao de esquerda e sem ser separada por um signo de mais(+)!!!!....
            ' para já só se trata de sinais de menos (-)

            If TermoLimiteEsquerdo.Contains("+") Then
                ' The left operand starts after the last "+". Example: "10+6*2" gives "6".
                TermoLimiteEsquerdo = TermoLimiteEsquerdo.Substring(TermoLimiteEsquerdo.LastIndexOf("+") + 1)
            End If
            If TermoLimiteEsquerdo.Contains("-") Then
                ' A minus at index 0 is the operand's own sign and is kept. Example: "-6*2" keeps
                ' "-6".
                If TermoLimiteEsquerdo.IndexOf("-") <> 0 Then
                    TermoLimiteEsquerdo = TermoLimiteEsquerdo.Substring(TermoLimiteEsquerdo.LastIndexOf("-") + 1)
                End If
            End If
            ' TermoLimiteEsquerdo pode ter por sua vez sinais de menos: exemplo 324-56*34
            ' NOTA: não pode ter sinais de mais ou multiplicação porque já foram tratados

            ' ***************************
            ' Trata depois a sub-expressao da direita
            ' NOTA: Se à direita deste signo de multiplicação existir alguma coisa a ser calculada em maior precedencia, acontece o calculo dessa
            ' e não interessa... será entregue à recursão...

            If SubExpressão.Contains("*") Then SubExpressão = SubExpressão.Substring(0, SubExpressão.IndexOf("*"))
            If SubExpressão.Contains("/") Then SubExpressão = SubExpressão.Substring(0, SubExpressão.IndexOf("/"))   ' NÃO DEVE PASSAR DAQUI
            ' The right operand ends at the next operator.
            If SubExpressão.Contains("+") Then SubExpressão = SubExpressão.Substring(0, SubExpressão.IndexOf("+"))
            If SubExpressão.Contains("-") Then
                ' A minus at index 0 is the sign of the right operand, so the cut happens at the
                ' next minus after it. Example: "-2-1" becomes "-2".
                If SubExpressão.IndexOf("-") <> 0 Then
                    SubExpressão = SubExpressão.Substring(0, SubExpressão.IndexOf("-"))
                ElseIf SubExpressão.Contains("-") = True AndAlso SubExpressão.IndexOf("-") = 0 AndAlso SubExpressão.Length >= 2 AndAlso SubExpressão.Substring(1).IndexOf("-") > 0 Then
                    SubExpressão = SubExpressão.Substring(0, SubExpressão.Substring(1).IndexOf("-") + 1)
                End If
            End If


            ' Se a sub-expressão da direita for -X de acordo com os cálculos recursivos - De modo a poder considerar:
            ' Preço * -1

            If By = "*" Then
                If IsNumeric(TermoLimiteEsquerdo.Trim) And IsNumeric(SubExpressão.Trim) Then
                    ValorCalculado = CDbl(TermoLimiteEsquerdo.Trim) * CDbl(SubExpressão.Trim)
                End If
            End If
            If By = "/" Then
                If IsNumeric(TermoLimiteEsquerdo.Trim) And IsNumeric(SubExpressão.Trim) Then
                    ' Dividing by zero ends the whole evaluation with +Infinity. The bracket step
                    ' checks for this value and passes it upward.
                    If CDbl(SubExpressão.Trim) = 0 Then Return Double.PositiveInfinity
                    ' Dividing by +Infinity gives 0.
                    If CDbl(SubExpressão.Trim) = Double.PositiveInfinity Then
                        ValorCalculado = 0
                    Else
                        ValorCalculado = CDbl(TermoLimiteEsquerdo.Trim) / CDbl(SubExpressão.Trim)
                    End If
                End If
            End If
            ' Reconstitui a expressão de modo a que este calculo de multiplicação ou divisão nunca mais possa ser re-calculado
            Dim PosiçãoTermo As Integer = Expressão.IndexOf(By) - TermoLimiteEsquerdo.Length
            Expressão = Expressão.Remove(PosiçãoTermo, (TermoLimiteEsquerdo & By & SubExpressão).Length).Insert(PosiçãoTermo, CStr(ValorCalculado))

        Loop
        ' **** CALCULA AS SOMAS E SUBTRAÇÕES APÓS AS MULTIPLICAÇÕES E DIVISÕES TEREM SIDO TODAS CALCULADAS ANTERIORMENTE ****
        Do While Expressão.Contains("+") Or Expressão.Contains("-") And Expressão.LastIndexOf("-") <> 0

            PosiçãoSoma = Expressão.IndexOf("+")
            ' Para detectar um sinal de menos que não tenha nada à sua esquerda... por exemplo "-4-3"
            If Expressão.LastIndexOf("-") <> 0 Then
                ' The search skips index 0 so a leading sign is not treated as subtraction. When
                ' no later minus exists, IndexOf returns -1 and this yields 0, so 0 means "no
                ' subtraction" below.
                PosiçãoSubtração = Expressão.Substring(1).IndexOf("-") + 1
            Else
                PosiçãoSubtração = 0
            End If
            By = ""

            ' Taking whichever of + and - comes first keeps left-to-right order. Example: "5-2+1"
            ' gives 4.
            If PosiçãoSoma <> -1 And PosiçãoSubtração <> -1 Then
                If PosiçãoSoma < PosiçãoSubtração Then
                    By = "+"
                Else
                    ' **** EX: -3 - 4. Como tem que ver se -3 e 4 são termos limietes de sinais - ou sinais unários
                    If PosiçãoSubtração <> 0 Then
                        By = "-"
                    ElseIf PosiçãoSubtração = 0 Then
                        ' A position of 0 means there is no binary minus, so the "+" is used.
                        By = "+"
                    End If
                End If
            ElseIf PosiçãoSoma <> -1 And PosiçãoSubtração = -1 Then
                By = "+"
            ElseIf PosiçãoSoma = -1 And PosiçãoSubtração <> -1 Then
                By = "-"
            End If

            If By = "+" Then
                ' Se só houver um signo de menos, obtêm os dois Termos Limites de Soma e Trata de Acordo...
                TermoLimiteEsquerdo = Expressão.Substring(0, PosiçãoSoma)
                SubExpressão = Expressão.Substring(PosiçãoSoma + 1)
            ElseIf By = "-" Then
                ' Si há mais do que um sinal de menos, obtêm os TL junto ao sinal de menos menos 1
                TermoLimiteEsquerdo = Expressão.Substring(0, PosiçãoSubtração)
                SubExpressão = Expressão.Substring(PosiçãoSubtração + 1)
            End If

            ' **************************
            ' Trata depois a sub-expressao da esquerda
            ' ATENÇÃO: aqui poderá existir algo à direita desta sub-expressao de esquerda e sem ser separada por um signo de mais(+)
            ' isto por causa de outras precedencias ter sido anteriormente efectuado

            If TermoLimiteEsquerdo.Contains("+") Then
                ' Redundante: pois o caso anterior já nos arranjou o termo limite para soma/subtração...
                ' Por outro lado pode haver mais de uma soma....
                TermoLimiteEsquerdo = TermoLimiteEsquerdo.Substring(TermoLimiteEsquerdo.LastIndexOf("+") + 1)
            End If
            If TermoLimiteEsquerdo.Contains("-") Then
                ' Redundante: pois o caso anterior já nos arranjou o termo limite para soma/subtração
                If TermoLimiteEsquerdo.IndexOf("-") <> 0 Then
                    TermoLimiteEsquerdo = TermoLimiteEsquerdo.Substring(TermoLimiteEsquerdo.LastIndexOf("-") + 1)
                End If
            End If
            ' TermoLimiteEsquerdo pode ter por sua vez sinais de menos: exemplo 324-56*34
            ' NOTA: não pode ter sinais de mais ou multiplicação porque já foram tratados

            ' ***************************
            ' Trata depois a sub-expressao da direita
            ' NOTA: Se à direita deste signo de multiplicação existir alguma coisa a ser calculada em maior precedencia, acontece o calculo dessa
            ' e não interessa... será entregue à recursão...

            If SubExpressão.Contains("+") Then SubExpressão = SubExpressão.Substring(0, SubExpressão.IndexOf("+"))
            If SubExpressão.Contains("-") Then
                ' A minus at index 0 is the sign of the right operand. Example: "5--3" uses "-3"
                ' and gives 8.
                If SubExpressão.IndexOf("-") <> 0 Then
                    SubExpressão = SubExpressão.Substring(0, SubExpressão.IndexOf("-"))
                End If
            End If

            If By = "+" Then
                If IsNumeric(TermoLimiteEsquerdo.Trim) And IsNumeric(SubExpressão.Trim) Then
                    ValorCalculado = CDbl(TermoLimiteEsquerdo.Trim) + CDbl(SubExpressão.Trim)
                    ' Cuidado: pode ter termos a seguir da mesma ordem de calculo... temos que saber qual a posição da soma até ao fim da expressão selecionada
                    ' para calcular novamente ate nao haver mais calculos possíveis desta ordem de calculo...
                    Expressão = Expressão.Remove(0, (TermoLimiteEsquerdo & "+" & SubExpressão).Length)
                    Expressão = ValorCalculado & Expressão
                Else
                    Exit Do
                End If
            ElseIf By = "-" Then
                If IsNumeric(TermoLimiteEsquerdo.Trim) And IsNumeric(SubExpressão.Trim) Then
                    ValorCalculado = CDbl(TermoLimiteEsquerdo.Trim) - CDbl(SubExpressão.Trim)
                    ' Cuidado: pode ter termos a seguir da mesma ordem de calculo... temos que saber qual a posição da subtração até ao fim da expressão selecionada
                    ' para calcular novamente ate nao haver mais calculos possíveis desta ordem de calculo...
                    Expressão = Expressão.Remove(0, (TermoLimiteEsquerdo & "-" & SubExpressão).Length)
                    Expressão = ValorCalculado & Expressão
                Else
                    ' When the subtraction operands are not both numbers, the loop stops.
                    Exit Do
                End If

            ElseIf By = "" Then
                Exit Do
            End If

        Loop

        ' The check uses the current culture, so text that does not parse, such as an unresolved
        ' name, gives 0.
        If IsNumeric(Expressão) Then
            Return CDbl(Expressão)
        Else
            Return 0
        End If

    End Function


#End Region

End Class
