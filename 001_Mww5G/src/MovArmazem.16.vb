' Builds search filters for three movement lists in the warehouse form and writes inventory
' movement rows. Each Procurar method ignores empty search text and clears the record-count
' strings. From the text in ProcurarPor and the field chosen in ProcurarEm, it builds three
' things: a SQL condition passed to the matching CarregarRegistos method, a Crystal Reports
' selection formula kept in the shared CondImprimir field for printing, and a readable caption in
' FiltroMovArmazem. The two VerificarInventario methods insert a movement with code "I" for the
' warehouse held in Armazem.Tag, then run the item check for that warehouse.
Imports ObsaRen
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class MovArmazem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Groups an entry's internal code, a movement's internal code, an item code and a Lotes flag
    ''' into one record.
    ''' </summary>
    Class MovEntrada
        Property CodIntEntrada As Integer
        Property CodIntMovimento As Integer
        Property CodArtigo As String
        Property Lotes As Boolean
    End Class

    ''' <summary>
    ''' Does nothing when the search text is empty, so the current list and filters stay as they
    ''' are. Otherwise it replaces the filter with one built from the chosen field and reloads the
    ''' list.
    ''' </summary>
    Public Sub ProcurarSaidasAbastecimento()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) Then
            LimparFiltro.Enabled = True : LimparFiltroMenuItem.Enabled = True
            ' Clears the count-related strings so nothing from an earlier search carries into this
            ' one.
            NRegistos = "" : CondRegistos = "" : CondRegImprimir = ""
            Dim DscMestreArtigos As String = DscParam.DscMestreArtigos(Idioma)

            ' Each branch below appends an "AND ..." clause to this base criterion.
            ' ProcurarSaidasArtigo passes False here instead of True.
            Dim CriterioStr As String = FiltroLoginEntidade(True)
            ' The same input is prepared twice: ValorTxt goes into the Crystal formula (braced
            ' field names) and ValorStr into the SQL text. The two must stay parallel so that
            ' printing selects the same rows as the list.
            Dim ValorTxt As String = Funções.FixString(Funções.ValidarTextoImpressão(ProcurarPor.Text))
            Dim ValorStr As String = Funções.FixString(Funções.ValidarTextoPesquisa(ProcurarPor.Text))

            ' Index 0 searches three document and reference columns at once with OR. An index
            ' outside 0–6 adds no field condition, but the warehouse formula is still appended and
            ' the list still reloads.
            Select Case ProcurarEm.SelectedIndex
                Case 0
                    CriterioStr &= "AND (Cadap.CodDocCst LIKE '" & ValorStr & "' OR Cadap.CodTipMov LIKE '" & ValorStr & "' OR Cadap.CodRefere LIKE '" & ValorStr & "') "
                    CondImprimir &= "AND ({Cadap.CodDocCst} LIKE '" & ValorTxt & "' OR {Cadap.CodTipMov} LIKE '" & ValorTxt & "' OR {Cadap.CodRefere} LIKE '" & ValorTxt & "') "
                    FiltroMovArmazem = Funções.LoadString("F0797") & " (" & ProcurarPor.Text & ")"
                Case 1 'Colaborador
                    CriterioStr &= "AND Movimentos.CodFunCnr LIKE '" & ValorStr & "' "
                    CondImprimir &= "AND {Movimentos.CodFunCnr} LIKE '" & ValorTxt & "' "
                    FiltroMovArmazem = Funções.LoadString("F2011") & " (" & ProcurarPor.Text & ")"
                Case 2
                    CriterioStr &= "AND Cadap.CodArtigo LIKE '" & ValorStr & "' "
                    CondImprimir &= "AND {Cadap.CodArtigo} LIKE '" & ValorTxt & "' "
                    FiltroMovArmazem = Funções.LoadString("F0171") & " (" & ProcurarPor.Text & ")"
                Case 3
                    ' Exactly "MestreArtigos.DscArtigo" means there is no extra description column
                    ' for this language, so the value is emptied and only the base description is
                    ' searched. Otherwise the leading "MestreArtigos.DscArtigo, " is removed to
                    ' leave the other column. For example, "MestreArtigos.DscArtigo, T.Col"
                    ' becomes "T.Col".
                    If DscMestreArtigos <> "MestreArtigos.DscArtigo" Then DscMestreArtigos = DscMestreArtigos.Replace("MestreArtigos.DscArtigo, ", "") Else DscMestreArtigos = ""
                    ' With an extra column, a row matches on the base description only where the
                    ' extra column is null or empty. Where the extra column has text, the row
                    ' matches on that column.
                    CriterioStr &= If(DscMestreArtigos <> "", "AND (((" & DscMestreArtigos & " IS NULL OR " & DscMestreArtigos & " = '') AND MestreArtigos.DscArtigo LIKE '" & ValorStr & "') OR " & DscMestreArtigos & " LIKE '" & ValorStr & "') ", "AND MestreArtigos.DscArtigo LIKE '" & ValorStr & "' ")
                    ' Mirrors the SQL rule in formula syntax, with an explicit Not IsNull guard on
                    ' the second alternative.
                    CondImprimir = If(DscMestreArtigos <> "", "AND (((IsNull({" & DscMestreArtigos & "}) OR {" & DscMestreArtigos & "} = '') AND {MestreArtigos.DscArtigo} LIKE '" & ValorTxt & "') OR (Not IsNUll({" & DscMestreArtigos & "}) AND {" & DscMestreArtigos & "} LIKE '" & ValorTxt & "')) ", "AND {MestreArtigos.DscArtigo} LIKE '" & ValorTxt & "' ")
                    FiltroMovArmazem = Funções.LoadString("F0174") & " (" & ProcurarPor.Text & ")"
                Case 4
                    CriterioStr &= "AND Cadap.CodObjeto LIKE '" & ValorStr & "' "
                    CondImprimir &= "AND {Cadap.CodObjeto} LIKE '" & ValorTxt & "' "
                    ' The caption label is one of two resource strings, chosen by
                    ' Principal.Produto.
                    FiltroMovArmazem = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1530", "F0625")) & " (" & ProcurarPor.Text & ")"
                Case 5
                    CriterioStr &= "AND (Cadap.CodCenCst LIKE '" & ValorStr & "' OR Cadap.CodCliNte LIKE '" & ValorStr & "') "
                    CondImprimir &= "AND ({Cadap.CodCenCst} LIKE '" & ValorTxt & "' OR {Cadap.CodCliNte} LIKE '" & ValorTxt & "') "
                    FiltroMovArmazem = Funções.LoadString("F0798") & " (" & ProcurarPor.Text & ")"
                Case 6
                    CriterioStr &= "AND Cadap.CodConta_ LIKE '" & ValorStr & "' "
                    CondImprimir &= "AND {Cadap.CodConta_} LIKE '" & ValorTxt & "' "
                    FiltroMovArmazem = Funções.LoadString("F0799") & " (" & ProcurarPor.Text & ")"
            End Select
            ' Only the print formula is tied here to the selected warehouse on both Movimentos and
            ' Artigos. When the user's NroNormaMateriais is nonzero, it is also tied to the user's
            ' own employee code.
            CondImprimir &= "AND ({Movimentos.CodArmaze} = '" & Funções.FixString(CType(Armazem.Tag, String)) & "' AND {Artigos.CodArmaze} = '" & Funções.FixString(CType(Armazem.Tag, String)) & "') " & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
            ' Puts the heading and warehouse name on the first line, above the field description
            ' built in the Select.
            FiltroMovArmazem = Funções.LoadString("F1985") & " - " & Funções.LoadString("F0043") & ": " & Armazem.Text & Environment.NewLine & FiltroMovArmazem

            CarregarRegistosSaidasAbastecimento(CriterioStr)
        End If
    End Sub

    ''' <summary>
    ''' Works like ProcurarSaidasAbastecimento but gets its base criterion with False and has two
    ''' extra search fields: requisition number and CodOrdClb.
    ''' </summary>
    Public Sub ProcurarSaidasArtigo()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) Then
            LimparFiltro.Enabled = True : LimparFiltroMenuItem.Enabled = True
            NRegistos = "" : CondRegistos = "" : CondRegImprimir = ""
            Dim DscMestreArtigos As String = DscParam.DscMestreArtigos(Idioma)

            Dim CriterioStr As String = FiltroLoginEntidade(False)
            Dim ValorTxt As String = Funções.FixString(Funções.ValidarTextoImpressão(ProcurarPor.Text))
            Dim ValorStr As String = Funções.FixString(Funções.ValidarTextoPesquisa(ProcurarPor.Text))

            ' The indexes here do not match ProcurarSaidasAbastecimento, because index 2 is the
            ' requisition. The item code is 3, the description 4, and so on up to 8. Any change to
            ' the ProcurarEm list order must be reflected in these cases.
            Select Case ProcurarEm.SelectedIndex
                Case 0
                    CriterioStr &= "AND (Cadap.CodDocCst LIKE '" & ValorStr & "' OR Cadap.CodTipMov LIKE '" & ValorStr & "' OR Cadap.CodRefere LIKE '" & ValorStr & "') "
                    CondImprimir &= "AND ({Cadap.CodDocCst} LIKE '" & ValorTxt & "' OR {Cadap.CodTipMov} LIKE '" & ValorTxt & "' OR {Cadap.CodRefere} LIKE '" & ValorTxt & "') "
                    FiltroMovArmazem = Funções.LoadString("F0797") & " (" & ProcurarPor.Text & ")"
                Case 1 'Colaborador
                    CriterioStr &= "AND Movimentos.CodFunCnr LIKE '" & ValorStr & "' "
                    CondImprimir &= "AND {Movimentos.CodFunCnr} LIKE '" & ValorTxt & "' "
                    FiltroMovArmazem = Funções.LoadString("F2011") & " (" & ProcurarPor.Text & ")"
                Case 2 'Requisição
                    ' Numeric input is matched exactly against the 7-digit padded form, so
                    ' "42" becomes '0000042'. Other text, and numeric text outside the
                    ' Integer range or with decimals, uses LIKE.
                    Dim NroReq As Integer
                    Dim NroReqValido As Boolean = Integer.TryParse(ProcurarPor.Text, NroReq)
                    ' A negative number also parses and is formatted with its sign. For example,
                    ' "-5" gives '-0000005', which is compared exactly.
                    CriterioStr &= "AND " & If(NroReqValido, "Req_Saida.NroReqInt = '" & NroReq.ToString("0000000") & "' ", "Req_Saida.NroReqInt LIKE '" & ValorStr & "' ")
                    CondImprimir &= "AND " & If(NroReqValido, "{Req_Saida.NroReqInt} = '" & NroReq.ToString("0000000") & "' ", "{Req_Saida.NroReqInt} LIKE '" & ValorTxt & "' ")
                    FiltroMovArmazem = Funções.LoadString("F3221") & " (" & ProcurarPor.Text & ")"
                Case 3
                    CriterioStr &= "AND Cadap.CodArtigo LIKE '" & ValorStr & "' "
                    CondImprimir &= "AND {Cadap.CodArtigo} LIKE '" & ValorTxt & "' "
                    FiltroMovArmazem = Funções.LoadString("F0171") & " (" & ProcurarPor.Text & ")"
                Case 4
                    If DscMestreArtigos <> "MestreArtigos.DscArtigo" Then DscMestreArtigos = DscMestreArtigos.Replace("MestreArtigos.DscArtigo, ", "") Else DscMestreArtigos = ""
                    CriterioStr &= If(DscMestreArtigos <> "", "AND (((" & DscMestreArtigos & " IS NULL OR " & DscMestreArtigos & " = '') AND MestreArtigos.DscArtigo LIKE '" & ValorStr & "') OR " & DscMestreArtigos & " LIKE '" & ValorStr & "') ", "AND MestreArtigos.DscArtigo LIKE '" & ValorStr & "' ")
                    ' Same description rule as the abastecimento search, with the extra
                    ' description column resolved above.
                    CondImprimir = If(DscMestreArtigos <> "", "AND (((IsNull({" & DscMestreArtigos & "}) OR {" & DscMestreArtigos & "} = '') AND {MestreArtigos.DscArtigo} LIKE '" & ValorTxt & "') OR (Not IsNUll({" & DscMestreArtigos & "}) AND {" & DscMestreArtigos & "} LIKE '" & ValorTxt & "')) ", "AND {MestreArtigos.DscArtigo} LIKE '" & ValorTxt & "' ")
                    FiltroMovArmazem = Funções.LoadString("F0174") & " (" & ProcurarPor.Text & ")"
                Case 5
                    CriterioStr &= "AND Cadap.CodOrdClb LIKE '" & ValorStr & "' "
                    CondImprimir &= "AND {Cadap.CodOrdClb} LIKE '" & ValorTxt & "' "
                    FiltroMovArmazem = Funções.LoadString("F0812") & " (" & ProcurarPor.Text & ")"
                Case 6
                    CriterioStr &= "AND Cadap.CodObjeto LIKE '" & ValorStr & "' "
                    CondImprimir &= "AND {Cadap.CodObjeto} LIKE '" & ValorTxt & "' "
                    FiltroMovArmazem = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1530", "F0625")) & " (" & ProcurarPor.Text & ")"
                Case 7
                    CriterioStr &= "AND (Cadap.CodCenCst LIKE '" & ValorStr & "' OR Cadap.CodCliNte LIKE '" & ValorStr & "') "
                    CondImprimir &= "AND ({Cadap.CodCenCst} LIKE '" & ValorTxt & "' OR {Cadap.CodCliNte} LIKE '" & ValorTxt & "') "
                    FiltroMovArmazem = Funções.LoadString("F0798") & " (" & ProcurarPor.Text & ")"
                Case 8
                    CriterioStr &= "AND Cadap.CodConta_ LIKE '" & ValorStr & "' "
                    CondImprimir &= "AND {Cadap.CodConta_} LIKE '" & ValorTxt & "' "
                    FiltroMovArmazem = Funções.LoadString("F0799") & " (" & ProcurarPor.Text & ")"
            End Select
            ' As in the abastecimento search, only the print formula adds the warehouse and, when
            ' NroNormaMateriais is nonzero, the user's employee code.
            CondImprimir &= "AND ({Movimentos.CodArmaze} = '" & Funções.FixString(CType(Armazem.Tag, String)) & "' AND {Artigos.CodArmaze} = '" & Funções.FixString(CType(Armazem.Tag, String)) & "') " & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
            FiltroMovArmazem = Funções.LoadString("F1985") & " - " & Funções.LoadString("F0045") & ": " & Armazem.Text & Environment.NewLine & FiltroMovArmazem

            ' The SQL criterion carries only the base from FiltroLoginEntidade plus the field
            ' clause. The warehouse restriction above is applied only to the print formula.
            CarregarRegistosSaidasArtigo(CriterioStr)
        End If
    End Sub

    ''' <summary>
    ''' Searches transfers rather than movements. There is no FiltroLoginEntidade base here; the SQL
    ''' starts from a FlgCnsLid condition written for the database engine in use.
    ''' </summary>
    Public Sub ProcurarTransferencias()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) Then
            LimparFiltro.Enabled = True : LimparFiltroMenuItem.Enabled = True
            NRegistos = "" : CondRegistos = "" : CondRegImprimir = ""

            Dim CriterioStr As String = String.Empty
            Dim ValorTxt As String = Funções.FixString(Funções.ValidarTextoImpressão(ProcurarPor.Text))
            Dim ValorStr As String = Funções.FixString(Funções.ValidarTextoPesquisa(ProcurarPor.Text))
            ' JET compares the flag with False and SQL compares it with 0, but both keep rows
            ' where FlgCnsLid is null or not set. For any other MotorBD value the criterion starts
            ' empty, and the clauses below still begin with "AND".
            If Propriedades.MotorBD = "JET" Then
                CriterioStr = "AND (Transferencias.FlgCnsLid IS NULL OR Transferencias.FlgCnsLid = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CriterioStr = "AND (Transferencias.FlgCnsLid IS NULL OR Transferencias.FlgCnsLid = 0) "
            End If

            Select Case ProcurarEm.SelectedIndex
                Case 0
                    CriterioStr &= "AND (Transferencias.CodTrfcia LIKE '" & ValorStr & "' OR Transferencias.CodTipMov LIKE '" & ValorStr & "' OR Transferencias.DocTrfcia LIKE '" & ValorStr & "') "
                    ' Here CondImprimir is assigned, not appended, and it has no leading "AND", so
                    ' it becomes the start of the formula. If the index is outside 0–3, the
                    ' earlier value stays and the clause on the final line is appended to it.
                    CondImprimir = "({Transferencias.CodTrfcia} LIKE '" & ValorTxt & "' OR {Transferencias.CodTipMov} LIKE '" & ValorTxt & "' OR {Transferencias.DocTrfcia} LIKE '" & ValorTxt & "') "
                    FiltroMovArmazem = Funções.LoadString("F1103") & " (" & ProcurarPor.Text & ")"
                Case 1 'Código Armazem -- nome Armazem
                    ' Matches either the code in CodArz02_ or the warehouse description.
                    CriterioStr &= "AND (Transferencias.CodArz02_ LIKE '" & ValorStr & "' OR Armazem.DscArmaze LIKE '" & ValorStr & "') "
                    CondImprimir = "({Transferencias.CodArz02_} LIKE '" & ValorTxt & "' OR {Armazem.DscArmaze} LIKE '" & ValorTxt & "') "
                    FiltroMovArmazem = Funções.LoadString("F2115") & " (" & ProcurarPor.Text & ")"
                Case 2 'Codigo Colaborador -- nome Colaborador
                    CriterioStr &= "AND (Transferencias.CodFunCnr LIKE '" & ValorStr & "' OR Funcionario.NomFunCnr LIKE '" & ValorStr & "') "
                    CondImprimir = "({Transferencias.CodFunCnr} LIKE '" & ValorTxt & "' OR {Funcionario.NomFunCnr} LIKE '" & ValorTxt & "') "
                    FiltroMovArmazem = Funções.LoadString("F2088") & " (" & ProcurarPor.Text & ")"
                Case 3
                    CriterioStr &= "AND (Transferencias.DscTrfcia LIKE '" & ValorStr & "') "
                    CondImprimir = "({Transferencias.DscTrfcia} LIKE '" & ValorTxt & "') "
                    FiltroMovArmazem = Funções.LoadString("F2089") & " (" & ProcurarPor.Text & ")"
            End Select
            ' Restricts printing to transfers whose CodArz01_ is the selected warehouse, and
            ' applies the same FlgCnsLid rule that the SQL criterion applied.
            CondImprimir &= "AND {Transferencias.CodArz01_} = '" & Funções.FixString(CType(Armazem.Tag, String)) & "' AND (IsNull({Transferencias.FlgCnsLid}) OR {Transferencias.FlgCnsLid} = False) "
            FiltroMovArmazem = Funções.LoadString("F2039") & ": " & Armazem.Text & Environment.NewLine & FiltroMovArmazem

            CarregarRegistosTransferencias(CriterioStr)
        End If
    End Sub

    ''' <summary>
    ''' Returns the width in pixels of the text drawn in 10pt bold Arial. The 1×1 bitmap only
    ''' provides a Graphics object to measure with, and all three objects are disposed on return.
    ''' CInt rounds to nearest, so a width of 52.6 gives 53.
    ''' </summary>
    Private Function StringWidth(ByVal Texto As String) As Integer
        Using Imagem As New Drawing.Bitmap(1, 1, Drawing.Imaging.PixelFormat.Format32bppArgb), Desenho As Drawing.Graphics = Drawing.Graphics.FromImage(Imagem), FonteTexto As New Drawing.Font("Arial", 10, Drawing.FontStyle.Bold)
            Return CInt(Desenho.MeasureString(Texto, FonteTexto).Width)
        End Using
    End Function

    ''' <summary>
    ''' Inserts one inventory movement (code "I") into Movimentos for the selected warehouse and the
    ''' given item. It returns False if the insert fails and does not run the check. After a
    ''' successful insert it returns the result of VerificarMovArtigo for that warehouse and item.
    ''' </summary>
    Public Function VerificarInventario(ByVal CodIntInventario As Integer, ByVal CodArtigo As String, ByVal DatMovimento As Date, ByVal QtdMovimento As Double) As Boolean
        Dim Sql(7) As Functions.Param
        ' The new code is stored in the form field CodIntInventarioVal, replacing its previous
        ' value, before the insert runs. The field therefore holds this code even when the insert
        ' fails.
        CodIntInventarioVal = Funções.CalcularCódigoMovimento()
        'element0 Codigo Global dos Movimentos
        Sql(0).Campo = "UltMovMto" : Sql(0).Tipo = DbType.Double : Sql(0).Valor = CodIntInventarioVal
        'element1 cod  movimento
        Sql(1).Campo = "CodMovMto" : Sql(1).Tipo = DbType.String : Sql(1).Valor = "I"
        'element2 data movimento
        Sql(2).Campo = "DatMovMto" : Sql(2).Tipo = DbType.DateTime : Sql(2).Valor = DatMovimento
        'element3 codInventario
        Sql(3).Campo = "UltInvTar" : Sql(3).Tipo = DbType.Double : Sql(3).Valor = CodIntInventario
        'element4 codArmazem
        Sql(4).Campo = "CodArmaze" : Sql(4).Tipo = DbType.String : Sql(4).Valor = Armazem.Tag
        'element5 codArtigo
        Sql(5).Campo = "CodArtigo" : Sql(5).Tipo = DbType.String : Sql(5).Valor = CodArtigo
        'element6 QtdMovimento
        Sql(6).Campo = "QtdTotArt" : Sql(6).Tipo = DbType.Double : Sql(6).Valor = QtdMovimento
        'element7 FlgCnsLid
        Sql(7).Campo = "FlgCnsLid" : Sql(7).Tipo = DbType.Boolean : Sql(7).Valor = False
        ' Sql(7) declares eight parameters, indexes 0 to 7, and all of them must be filled before
        ' this call.
        If Funções.BDInserir("Movimentos", Sql) Then
            Return Funções.VerificarMovArtigo(CType(Armazem.Tag, String), CodArtigo)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Lot version of VerificarInventario: it writes to MovLotes and includes the lot code. It
    ''' keeps the generated code in a local variable, not in a form field.
    ''' </summary>
    Public Function VerificarInventarioLote(ByVal CodIntInventario As Integer, ByVal CodArtigo As String, ByVal DatMovimento As Date, ByVal QtdMovimento As Double, CodLote As String) As Boolean
        ' Sql(8) holds nine parameters, one more than the non-lot version because of CodLotArt.
        Dim Sql(8) As Functions.Param, CodIntMovimento As Integer = Funções.CalcularCódigoMovimentoLote()
        'element0 Codigo do Lote
        Sql(0).Campo = "UltMovLot" : Sql(0).Tipo = DbType.Double : Sql(0).Valor = CodIntMovimento
        'element1 cod  movimento
        Sql(1).Campo = "CodMovMto" : Sql(1).Tipo = DbType.String : Sql(1).Valor = "I"
        'element2 data movimento
        Sql(2).Campo = "DatMovMto" : Sql(2).Tipo = DbType.DateTime : Sql(2).Valor = DatMovimento
        'element3 codInventario
        Sql(3).Campo = "UltInvTar" : Sql(3).Tipo = DbType.Double : Sql(3).Valor = CodIntInventario
        'element4 codlote
        Sql(4).Campo = "CodLotArt" : Sql(4).Tipo = DbType.String : Sql(4).Valor = CodLote
        'element5 codArmazem
        Sql(5).Campo = "CodArmaze" : Sql(5).Tipo = DbType.String : Sql(5).Valor = Armazem.Tag
        'element6 codArtigo
        Sql(6).Campo = "CodArtigo" : Sql(6).Tipo = DbType.String : Sql(6).Valor = CodArtigo
        'element7 QtdMovimento
        Sql(7).Campo = "QtdTotArt" : Sql(7).Tipo = DbType.Double : Sql(7).Valor = QtdMovimento
        'element8 FlgCnsLid
        Sql(8).Campo = "FlgCnsLid" : Sql(8).Tipo = DbType.Boolean : Sql(8).Valor = False
        If Funções.BDInserir("MovLotes", Sql) Then
            ' Only codes whose insert succeeded are added, so CodIntInventarioLotes grows by one
            ' for each lot movement actually written, and successive calls accumulate.
            CodIntInventarioLotes.Add(CodIntMovimento)
            ' The check runs for the same warehouse, item and lot that were just inserted.
            Return Funções.VerificarMovArtigoLote(CType(Armazem.Tag, String), CodArtigo, CodLote)
        Else
            Return False
        End If
    End Function
End Class
