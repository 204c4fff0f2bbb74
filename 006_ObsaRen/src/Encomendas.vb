' Keeps the order tables in step with each other and with linked purchase requests. It adds
' per-supplier quote rows for ordered items, recomputes line and supplier money totals, and copies
' purchase-request lines into an order. It also turns received stock and Cadap records into
' received quantities and delivery statuses for orders and their requests. Every method builds SQL
' text, reads through Functions.BDSelect, writes through BDInserir or BDActualizar, and hands
' Produto to each Functions and Properties object it creates. ActualizarItemsEncomendados ends by
' calling ActualizarValoresEncomenda, which reads back the supplier totals it has just written.
' ActualizarRecepcaoEncomenda calls ActualizarRecepcaoPedidoCompra whenever it updates a linked
' request line, and CalcularCustoArtigo supplies article costs to two of the methods.
Imports System.Data.OleDb
Imports System.Data.SqlClient

''' <summary>
''' Apart from Produto, instances keep no state between calls, so the public methods can be called
''' in any order on one instance. Each call reads everything it needs from the database again and
''' creates its own Functions and Properties objects carrying Produto.
''' </summary>
Public Class Encomendas

#Region "Properties"

    ''' <summary>
    ''' Variável com o nome da Empresa
    ''' </summary>
    Public Produto As String

#End Region

#Region "Classes"

    ''' <summary>
    ''' Property bag for one order item: each property only reads or writes its own backing field,
    ''' with no validation, defaults or conversion.
    ''' </summary>
    Public Class ItemsEncomendados

#Region "Properties"

        ''' <summary>
        ''' None of these fields has an initialiser, so a new instance holds Nothing strings, zero
        ''' numbers and False flags until the caller sets them.
        ''' </summary>
        Private _CodIntRegisto As Integer
        Private _CodIntEncomenda As Integer
        Private _CodFornecedor As String
        Private _CodTipoRegisto As String
        Private _CodPedConpra As String
        Private _ItmArtigo As Integer
        Private _CodArtigo As String
        Private _CstArtigo As Double
        Private _RemFinal As Boolean
        Private _DscArtigo As String
        Private _QtdArtigoEnc As Double
        Private _QtdArtigoRec As Double
        Private _UndArtigo As String
        Private _ItmOutro As Integer
        Private _DscOutro As String
        Private _Desconto As Double
        Private _CstTotal As Double
        Private _CstTotalRec As Double
        Private _TaxaIVA As Double
        Private _FlgArmazem As Boolean
        Private _CodArmazem As String
        Private _DscArmazem As String
        Private _CodOT As String
        Private _DscOT As String
        Private _CodObjeto As String
        Private _DscObjeto As String
        Private _CodSistema As String
        Private _FlgTipEnt As String
        Private _CodCencusto As String
        Private _DscCencusto As String
        Private _CodCliente As String
        Private _DscCliente As String
        Private _CodRubrica As String
        Private _DscRubrica As String

#End Region

        Public Property CodIntRegisto() As Integer
            Get
                Return _CodIntRegisto
            End Get
            Set(ByVal value As Integer)
                _CodIntRegisto = value
            End Set
        End Property
        Public Property CodIntEncomenda() As Integer
            Get
                Return _CodIntEncomenda
            End Get
            Set(ByVal value As Integer)
                _CodIntEncomenda = value
            End Set
        End Property
        Public Property CodFornecedor() As String
            Get
                Return _CodFornecedor
            End Get
            Set(ByVal value As String)
                _CodFornecedor = value
            End Set
        End Property
        Public Property CodTipoRegisto() As String
            Get
                Return _CodTipoRegisto
            End Get
            Set(ByVal value As String)
                _CodTipoRegisto = value
            End Set
        End Property
        Public Property CodPedConpra() As String
            Get
                Return _CodPedConpra
            End Get
            Set(ByVal value As String)
                _CodPedConpra = value
            End Set
        End Property
        Public Property ItmArtigo() As Integer
            Get
                Return _ItmArtigo
            End Get
            Set(ByVal value As Integer)
                _ItmArtigo = value
            End Set
        End Property
        Public Property CodArtigo() As String
            Get
                Return _CodArtigo
            End Get
            Set(ByVal value As String)
                _CodArtigo = value
            End Set
        End Property
        Public Property CstArtigo() As Double
            Get
                Return _CstArtigo
            End Get
            Set(ByVal value As Double)
                _CstArtigo = value
            End Set
        End Property
        Public Property RemFinal() As Boolean
            Get
                Return _RemFinal
            End Get
            Set(ByVal value As Boolean)
                _RemFinal = value
            End Set
        End Property
        Public Property DscArtigo() As String
            Get
                Return _DscArtigo
            End Get
            Set(ByVal value As String)
                _DscArtigo = value
            End Set
        End Property
        Public Property QtdArtigoEnc() As Double
            Get
                Return _QtdArtigoEnc
            End Get
            Set(ByVal value As Double)
                _QtdArtigoEnc = value
            End Set
        End Property
        Public Property QtdArtigoRec() As Double
            Get
                Return _QtdArtigoRec
            End Get
            Set(ByVal value As Double)
                _QtdArtigoRec = value
            End Set
        End Property
        Public Property UndArtigo() As String
            Get
                Return _UndArtigo
            End Get
            Set(ByVal value As String)
                _UndArtigo = value
            End Set
        End Property
        Public Property ItmOutro() As Integer
            Get
                Return _ItmOutro
            End Get
            Set(ByVal value As Integer)
                _ItmOutro = value
            End Set
        End Property
        Public Property DscOutro() As String
            Get
                Return _DscOutro
            End Get
            Set(ByVal value As String)
                _DscOutro = value
            End Set
        End Property
        Public Property Desconto() As Double
            Get
                Return _Desconto
            End Get
            Set(ByVal value As Double)
                _Desconto = value
            End Set
        End Property
        Public Property CstTotal() As Double
            Get
                Return _CstTotal
            End Get
            Set(ByVal value As Double)
                _CstTotal = value
            End Set
        End Property
        Public Property CstTotalRec() As Double
            Get
                Return _CstTotalRec
            End Get
            Set(ByVal value As Double)
                _CstTotalRec = value
            End Set
        End Property
        Public Property TaxaIVA() As Double
            Get
                Return _TaxaIVA
            End Get
            Set(ByVal value As Double)
                _TaxaIVA = value
            End Set
        End Property
        Public Property FlgArmazem() As Boolean
            Get
                Return _FlgArmazem
            End Get
            Set(ByVal value As Boolean)
                _FlgArmazem = value
            End Set
        End Property
        Public Property CodArmazem() As String
            Get
                Return _CodArmazem
            End Get
            Set(ByVal value As String)
                _CodArmazem = value
            End Set
        End Property
        Public Property DscArmazem() As String
            Get
                Return _DscArmazem
            End Get
            Set(ByVal value As String)
                _DscArmazem = value
            End Set
        End Property
        Public Property CodOT() As String
            Get
                Return _CodOT
            End Get
            Set(ByVal value As String)
                _CodOT = value
            End Set
        End Property
        Public Property DscOT() As String
            Get
                Return _DscOT
            End Get
            Set(ByVal value As String)
                _DscOT = value
            End Set
        End Property
        Public Property CodObjeto() As String
            Get
                Return _CodObjeto
            End Get
            Set(ByVal value As String)
                _CodObjeto = value
            End Set
        End Property
        Public Property DscObjeto() As String
            Get
                Return _DscObjeto
            End Get
            Set(ByVal value As String)
                _DscObjeto = value
            End Set
        End Property
        Public Property CodSistema() As String
            Get
                Return _CodSistema
            End Get
            Set(ByVal value As String)
                _CodSistema = value
            End Set
        End Property
        Public Property FlgTipEnt() As String
            Get
                Return _FlgTipEnt
            End Get
            Set(ByVal value As String)
                _FlgTipEnt = value
            End Set
        End Property
        Public Property CodCencusto() As String
            Get
                Return _CodCencusto
            End Get
            Set(ByVal value As String)
                _CodCencusto = value
            End Set
        End Property
        Public Property DscCencusto() As String
            Get
                Return _DscCencusto
            End Get
            Set(ByVal value As String)
                _DscCencusto = value
            End Set
        End Property
        Public Property CodCliente() As String
            Get
                Return _CodCliente
            End Get
            Set(ByVal value As String)
                _CodCliente = value
            End Set
        End Property
        Public Property DscCliente() As String
            Get
                Return _DscCliente
            End Get
            Set(ByVal value As String)
                _DscCliente = value
            End Set
        End Property
        Public Property CodRubrica() As String
            Get
                Return _CodRubrica
            End Get
            Set(ByVal value As String)
                _CodRubrica = value
            End Set
        End Property
        Public Property DscRubrica() As String
            Get
                Return _DscRubrica
            End Get
            Set(ByVal value As String)
                _DscRubrica = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Per-supplier running totals used by ActualizarConsultaFornecedores,
    ''' ActualizarItemsEncomendados and IncluirItemsEncomendados. There is one instance per supplier
    ''' code, filled from query rows and written back to ReqEncConsultas as VlrTotArt, VlrTotSrv and
    ''' their sum VlrConsul.
    ''' </summary>
    Public Class EncFornecedor

#Region "Properties"

        ''' <summary>
        ''' The defaults of "" and 0 mean that a supplier with no matching item rows still gets its
        ''' totals written as zero rather than left unchanged.
        ''' </summary>
        Private _CodFornecedor As String = ""
        Private _TotArtigos As Double = 0
        Private _TotOutros As Double = 0

#End Region

        Public Property CodFornecedor() As String
            Get
                Return _CodFornecedor
            End Get
            Set(ByVal value As String)
                _CodFornecedor = value
            End Set
        End Property
        Public Property TotArtigos() As Double
            Get
                Return _TotArtigos
            End Get
            Set(ByVal value As Double)
                _TotArtigos = value
            End Set
        End Property
        Public Property TotOutros() As Double
            Get
                Return _TotOutros
            End Get
            Set(ByVal value As Double)
                _TotOutros = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Accumulator for one 'M' quote line of the chosen supplier in ActualizarRecepcaoEncomenda.
    ''' The ordered quantity and value come from ReqEncItemConsul, while the received quantity and
    ''' value are summed from Movimentos and Cadap rows.
    ''' </summary>
    Private Class EncomendaArtigos

#Region "Properties"

        ''' <summary>
        ''' Held as a Double and concatenated straight into SQL filters; a whole number such as 3
        ''' prints as "3", with no decimal part.
        ''' </summary>
        Private _ItmArtigo As Double
        Private _CodArtigo As String
        Private _QtdEncomenda As Double
        ''' <summary>
        ''' Starts at 0, rises with movement and Cadap quantities and falls with returned
        ''' quantities, so it can end below zero when returns exceed entries.
        ''' </summary>
        Private _QtdRecedida As Double
        Private _RemFinal As Boolean
        Private _TotEncomenda As Double
        Private _TotRecebido As Double
        ''' <summary>
        ''' Set as soon as any Movimentos or Cadap row matches, even one with only null values. It
        ''' decides whether numbers or an empty string are written as received totals, and which
        ''' purchase-line branch runs.
        ''' </summary>
        Private _RegRecebido As Boolean

#End Region

        Public Property ItmArtigo() As Double
            Get
                Return _ItmArtigo
            End Get
            Set(ByVal value As Double)
                _ItmArtigo = value
            End Set
        End Property
        Public Property CodArtigo() As String
            Get
                Return _CodArtigo
            End Get
            Set(ByVal value As String)
                _CodArtigo = value
            End Set
        End Property
        Public Property QtdEncomenda() As Double
            Get
                Return _QtdEncomenda
            End Get
            Set(ByVal value As Double)
                _QtdEncomenda = value
            End Set
        End Property
        Public Property QtdRecedida() As Double
            Get
                Return _QtdRecedida
            End Get
            Set(ByVal value As Double)
                _QtdRecedida = value
            End Set
        End Property
        Public Property RemFinal() As Boolean
            Get
                Return _RemFinal
            End Get
            Set(ByVal value As Boolean)
                _RemFinal = value
            End Set
        End Property
        Public Property TotEncomenda() As Double
            Get
                Return _TotEncomenda
            End Get
            Set(ByVal value As Double)
                _TotEncomenda = value
            End Set
        End Property
        Public Property TotRecebido() As Double
            Get
                Return _TotRecebido
            End Get
            Set(ByVal value As Double)
                _TotRecebido = value
            End Set
        End Property
        Public Property RegRecebido() As Boolean
            Get
                Return _RegRecebido
            End Get
            Set(ByVal value As Boolean)
                _RegRecebido = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Accumulator for one 'O' quote line of the chosen supplier. Only values are tracked, not
    ''' quantities, and RegRecebido marks that at least one Cadap row matched.
    ''' </summary>
    Private Class EncomendaOutros

#Region "Properties"

        ''' <summary>
        ''' Kept as a Double but passed through CInt when it builds the two-digit Cadap code and the
        ''' ReqEncCompra filter.
        ''' </summary>
        Private _ItmEncSrv As Double
        Private _TotEncomenda As Double
        Private _TotRecebido As Double
        Private _RegRecebido As Boolean

#End Region

        Public Property ItmEncSrv() As Double
            Get
                Return _ItmEncSrv
            End Get
            Set(ByVal value As Double)
                _ItmEncSrv = value
            End Set
        End Property
        Public Property TotEncomenda() As Double
            Get
                Return _TotEncomenda
            End Get
            Set(ByVal value As Double)
                _TotEncomenda = value
            End Set
        End Property
        Public Property TotRecebido() As Double
            Get
                Return _TotRecebido
            End Get
            Set(ByVal value As Double)
                _TotRecebido = value
            End Set
        End Property
        Public Property RegRecebido() As Boolean
            Get
                Return _RegRecebido
            End Get
            Set(ByVal value As Boolean)
                _RegRecebido = value
            End Set
        End Property

    End Class

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Método que actualiza as consultas feitas a fornecedores
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ActualizarConsultaFornecedores(ByVal CodIntEncomenda As Integer, ByVal VerificarConsultaFornecedores As Boolean, ByVal CodFuncionario As String)

#Region "Variáveis"

        ' Refreshes the quote rows of an order. With VerificarConsultaFornecedores set, it first
        ' adds the ReqEncItemConsul row that is missing for any listed supplier and any 'M' or 'O'
        ' item of ReqEncItem. In every case it then recomputes each listed supplier's article and
        ' other totals from ReqEncItemConsul and writes them to ReqEncConsultas. Existing quote
        ' rows are only added to, never changed.
        Dim Sql As String = String.Empty
        ' Double.MinValue is the "no cost found" value returned by CalcularCustoArtigo and is
        ' tested after each lookup.
        Dim CstArtigo As Double = Double.MinValue
        ' Later holds the quote rows already stored for the order, so the loops below can check
        ' for an existing row in memory instead of querying once per supplier and item.
        Dim DS As New DataSet
        Dim LstFornecedores As New List(Of EncFornecedor)
        Dim Fnc As New Functions With {.Produto = Produto}
        Dim TaxaIVA As Double = 0
        Dim Prp As New Properties With {.Produto = Produto}

#End Region

        '-----------------------------------------------------------------------------------------------
        'Ir buscar a lista de fornecedores indicados na consulta
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT CodForNcd " &
                "FROM ReqEncConsultas " &
                "WHERE UltRqcEnc = " & CodIntEncomenda
        ' The supplier list comes from ReqEncConsultas. Null or empty codes are skipped, and each
        ' remaining row adds one entry, with no de-duplication.
        Using DSForncedores As DataSet = Fnc.BDSelect(Sql)
            If DSForncedores.Tables.Count <> 0 Then
                For Each DR As DataRow In DSForncedores.Tables(0).Rows
                    If Not DR.IsNull("CodForNcd") AndAlso DR.Item("CodForNcd") <> "" Then
                        LstFornecedores.Add(New EncFornecedor With {.CodFornecedor = DR.Item("CodForNcd")})
                    End If
                Next
            End If
            DSForncedores.Clear()
        End Using

        ' When this is False the whole insertion pass is skipped, and only the totals are
        ' recomputed from the quote rows that already exist.
        If VerificarConsultaFornecedores Then

            '-----------------------------------------------------------------------------------------------
            'Ir buscar a taxa de IVA
            '-----------------------------------------------------------------------------------------------
            TaxaIVA = Prp.TaxaIVA

            '-----------------------------------------------------------------------------------------------
            'Verifica se existem artigos cruzados por encomendados e adicionados a fornecedores
            '-----------------------------------------------------------------------------------------------
            Sql = "SELECT CodForNcd, CodTipReg, ItmEncArt, ItmEncSrv " &
                  "FROM ReqEncItemConsul " &
                  "WHERE UltRqcEnc = " & CodIntEncomenda
            ' Snapshot of the existing quote rows, taken before any insert below. Rows inserted
            ' during the loop are not in it, so the Select checks see only what existed at the
            ' start.
            DS = Fnc.BDSelect(Sql)
            ' The LEFT JOIN keeps items whose article is missing from MestreArtigos, with
            ' CstMedArt null. It also keeps 'O' items, which have no article at all.
            Sql = "SELECT ReqEncItem.CodTipReg, ReqEncItem.ItmEncArt, ReqEncItem.CodArtigo, ReqEncItem.QtdArtEnc, " &
                  "MestreArtigos.CstMedArt, ReqEncItem.ItmEncSrv, ReqEncItem.DscAptReg, ReqEncItem.FlgArmaze, " &
                  "ReqEncItem.CodArmaze, ReqEncItem.CodOrdClb, ReqEncItem.CodObjeto, ReqEncItem.CodSistem, " &
                  "ReqEncItem.FlgTipEnt, ReqEncItem.CodCenCst, ReqEncItem.CodCliNte, ReqEncItem.CodConta_, " &
                  "ReqEncItem.FlgReqCmp, ReqEncItem.ObsRqcItm " &
                  "FROM (ReqEncItem LEFT JOIN MestreArtigos ON ReqEncItem.CodArtigo = MestreArtigos.CodArtigo) " &
                  "WHERE ReqEncItem.UltRqcEnc = " & CodIntEncomenda
            Using DSItems As DataSet = Fnc.BDSelect(Sql)
                If DSItems.Tables.Count <> 0 Then
                    ' One Try surrounds the whole item loop. An exception on any item ends
                    ' processing of the remaining items and is discarded, and the method goes on
                    ' to the totals step.
                    Try
                        For Each DR As DataRow In DSItems.Tables(0).Rows
                            '-----------------------------------------------------------------------------------------------
                            'Verificar os artigos
                            '-----------------------------------------------------------------------------------------------
                            If Not DR.IsNull("CodTipReg") AndAlso DR.Item("CodTipReg").ToString.ToUpper = "M" AndAlso Not DR.IsNull("ItmEncArt") Then
                                ' For an 'M' item every listed supplier is checked, and a quote
                                ' row is inserted only for suppliers that lack one for this item
                                ' number.
                                For Each Forn As EncFornecedor In LstFornecedores
                                    ' DataTable.Select filters the snapshot in memory by supplier,
                                    ' type 'M' and item number, and an empty result means the
                                    ' supplier has no quote line for the item yet. The supplier
                                    ' code goes through FixString because it sits inside a quoted
                                    ' literal of the filter expression.
                                    If DS.Tables(0).Select("CodForNcd = '" & Fnc.FixString(Forn.CodFornecedor) & "' AND CodTipReg = 'M' AND ItmEncArt = " & DR.Item("ItmEncArt")).Length = 0 Then
                                        'Ir buscar o custo do artigo ao último fornecedor
                                        CstArtigo = CalcularCustoArtigo(If(Not DR.IsNull("CodArtigo"), DR.Item("CodArtigo"), ""), Forn.CodFornecedor)
                                        'Não foi encontrado o fornecedor ou artigo na tabela Art_Fcd. Utiliza-se o custo actual do artigo
                                        If CstArtigo = Double.MinValue Then
                                            ' Fallback when CalcularCustoArtigo found no Art_Fcd
                                            ' cost: the master average cost CstMedArt is used, or
                                            ' 0 when the article is not in MestreArtigos.
                                            CstArtigo = If(Not DR.IsNull("CstMedArt"), DR.Item("CstMedArt"), 0)
                                        End If
                                        'SQL para os artigos
                                        Dim Prms(25) As Functions.Param
                                        ' Prms(25) declares 26 elements, indices 0 to 25, one per
                                        ' column written. The array is declared inside the loop,
                                        ' so each insert gets a fresh set.
                                        Prms(0).Campo = "UltRqcEnc" : Prms(0).Tipo = DbType.Double : Prms(0).Valor = CodIntEncomenda
                                        Prms(1).Campo = "CodForNcd" : Prms(1).Tipo = DbType.String : Prms(1).Valor = Forn.CodFornecedor
                                        Prms(2).Campo = "CodTipReg" : Prms(2).Tipo = DbType.String : Prms(2).Valor = "M"
                                        Prms(3).Campo = "ItmEncArt" : Prms(3).Tipo = DbType.Double : Prms(3).Valor = DR.Item("ItmEncArt")
                                        Prms(4).Campo = "CodArtigo" : Prms(4).Tipo = DbType.String : Prms(4).Valor = If(Not DR.IsNull("CodArtigo"), DR.Item("CodArtigo"), "")
                                        Prms(5).Campo = "QtdArtEnc" : Prms(5).Tipo = DbType.Double : Prms(5).Valor = If(Not DR.IsNull("QtdArtEnc"), DR.Item("QtdArtEnc"), 0)
                                        Prms(6).Campo = "CstArtEnc" : Prms(6).Tipo = DbType.Double : Prms(6).Valor = CstArtigo
                                        ' Line values are quantity times cost, with no discount.
                                        ' For example, QtdArtEnc 4 at cost 2.5 gives SubVlrEnc and
                                        ' TotVlrEnc of 10; with TaxaIVA 23, IvaVlrEnc is 10 × 0.23
                                        ' = 2.3 and VliVlrEnc is 10 × 1.23 = 12.3. A null quantity
                                        ' makes all four values 0.
                                        Prms(7).Campo = "SubVlrEnc" : Prms(7).Tipo = DbType.Double : Prms(7).Valor = (If(Not DR.IsNull("QtdArtEnc"), DR.Item("QtdArtEnc"), 0) * CstArtigo)
                                        Prms(8).Campo = "DesVlrEnc" : Prms(8).Tipo = DbType.Double : Prms(8).Valor = 0
                                        Prms(9).Campo = "TotVlrEnc" : Prms(9).Tipo = DbType.Double : Prms(9).Valor = (If(Not DR.IsNull("QtdArtEnc"), DR.Item("QtdArtEnc"), 0) * CstArtigo)
                                        Prms(10).Campo = "CodTaxIva" : Prms(10).Tipo = DbType.Double : Prms(10).Valor = TaxaIVA
                                        Prms(11).Campo = "IvaVlrEnc" : Prms(11).Tipo = DbType.Double : Prms(11).Valor = (If(Not DR.IsNull("QtdArtEnc"), DR.Item("QtdArtEnc"), 0) * CstArtigo) * (TaxaIVA / 100)
                                        Prms(12).Campo = "VliVlrEnc" : Prms(12).Tipo = DbType.Double : Prms(12).Valor = (If(Not DR.IsNull("QtdArtEnc"), DR.Item("QtdArtEnc"), 0) * CstArtigo) * (1 + (TaxaIVA / 100))
                                        Prms(13).Campo = "FlgArmaze" : Prms(13).Tipo = DbType.Boolean : Prms(13).Valor = If(Not DR.IsNull("FlgArmaze"), DR.Item("FlgArmaze"), False)
                                        Prms(14).Campo = "CodArmaze" : Prms(14).Tipo = DbType.String : Prms(14).Valor = If(Not DR.IsNull("CodArmaze"), DR.Item("CodArmaze"), "")
                                        Prms(15).Campo = "CodOrdClb" : Prms(15).Tipo = DbType.String : Prms(15).Valor = If(Not DR.IsNull("CodOrdClb"), DR.Item("CodOrdClb"), "")
                                        Prms(16).Campo = "CodObjeto" : Prms(16).Tipo = DbType.String : Prms(16).Valor = If(Not DR.IsNull("CodObjeto"), DR.Item("CodObjeto"), "")
                                        Prms(17).Campo = "CodSistem" : Prms(17).Tipo = DbType.String : Prms(17).Valor = If(Not DR.IsNull("CodSistem"), DR.Item("CodSistem"), "")
                                        ' FlgTipEnt falls back to "I" when the item has none,
                                        ' while the other text columns fall back to an empty
                                        ' string.
                                        Prms(18).Campo = "FlgTipEnt" : Prms(18).Tipo = DbType.String : Prms(18).Valor = If(Not DR.IsNull("FlgTipEnt"), DR.Item("FlgTipEnt"), "I")
                                        Prms(19).Campo = "CodCenCst" : Prms(19).Tipo = DbType.String : Prms(19).Valor = If(Not DR.IsNull("CodCenCst"), DR.Item("CodCenCst"), "")
                                        Prms(20).Campo = "CodCliNte" : Prms(20).Tipo = DbType.String : Prms(20).Valor = If(Not DR.IsNull("CodCliNte"), DR.Item("CodCliNte"), "")
                                        Prms(21).Campo = "CodConta_" : Prms(21).Tipo = DbType.String : Prms(21).Valor = If(Not DR.IsNull("CodConta_"), DR.Item("CodConta_"), "")
                                        ' For articles FlgReqCmp is copied from the item, or False
                                        ' when null, whereas the 'O' branch below always writes
                                        ' True.
                                        Prms(22).Campo = "FlgReqCmp" : Prms(22).Tipo = DbType.Boolean : Prms(22).Valor = If(Not DR.IsNull("FlgReqCmp"), DR.Item("FlgReqCmp"), False)
                                        Prms(23).Campo = "ObsRqcItm" : Prms(23).Tipo = DbType.String : Prms(23).Valor = If(Not DR.IsNull("ObsRqcItm"), DR.Item("ObsRqcItm"), "")
                                        Prms(24).Campo = "CodUpdFun" : Prms(24).Tipo = DbType.String : Prms(24).Valor = CodFuncionario
                                        Prms(25).Campo = "DatUpdFun" : Prms(25).Tipo = DbType.DateTime : Prms(25).Valor = Now
                                        ' The Boolean result of BDInserir is not checked, so a
                                        ' failed insert for one supplier does not stop the inserts
                                        ' for the others.
                                        Fnc.BDInserir("ReqEncItemConsul", Prms)
                                    End If
                                Next
                                ' A row of type 'M' cannot also match the 'O' test, so the loop
                                ' moves straight to the next item.
                                Continue For
                            End If

                            '-----------------------------------------------------------------------------------------------
                            'Verificar os outros
                            '-----------------------------------------------------------------------------------------------
                            If Not DR.IsNull("CodTipReg") AndAlso DR.Item("CodTipReg").ToString.ToUpper = "O" AndAlso Not DR.IsNull("ItmEncSrv") Then
                                ' Same gap-filling for 'O' items, keyed by ItmEncSrv instead of
                                ' ItmEncArt and matched against CodTipReg 'O' in the snapshot.
                                For Each Forn As EncFornecedor In LstFornecedores
                                    If DS.Tables(0).Select("CodForNcd = '" & Fnc.FixString(Forn.CodFornecedor) & "' AND CodTipReg = 'O' AND ItmEncSrv = " & DR.Item("ItmEncSrv")).Length = 0 Then
                                        'SQL para os outros
                                        Dim Prms(21) As Functions.Param
                                        ' Prms(21) gives 22 elements. Only the VAT rate is filled
                                        ' in; subtotal, discount, total, VAT and net value are all
                                        ' written as 0, because these lines carry no quantity or
                                        ' cost here.
                                        Prms(0).Campo = "UltRqcEnc" : Prms(0).Tipo = DbType.Double : Prms(0).Valor = CodIntEncomenda
                                        Prms(1).Campo = "CodForNcd" : Prms(1).Tipo = DbType.String : Prms(1).Valor = Forn.CodFornecedor
                                        Prms(2).Campo = "CodTipReg" : Prms(2).Tipo = DbType.String : Prms(2).Valor = "O"
                                        Prms(3).Campo = "ItmEncSrv" : Prms(3).Tipo = DbType.Double : Prms(3).Valor = DR.Item("ItmEncSrv")
                                        Prms(4).Campo = "DscAptReg" : Prms(4).Tipo = DbType.String : Prms(4).Valor = If(Not DR.IsNull("DscAptReg"), DR.Item("DscAptReg"), "")
                                        Prms(5).Campo = "SubVlrEnc" : Prms(5).Tipo = DbType.Double : Prms(5).Valor = 0
                                        Prms(6).Campo = "DesVlrEnc" : Prms(6).Tipo = DbType.Double : Prms(6).Valor = 0
                                        Prms(7).Campo = "TotVlrEnc" : Prms(7).Tipo = DbType.Double : Prms(7).Valor = 0
                                        Prms(8).Campo = "CodTaxIva" : Prms(8).Tipo = DbType.Double : Prms(8).Valor = TaxaIVA
                                        Prms(9).Campo = "IvaVlrEnc" : Prms(9).Tipo = DbType.Double : Prms(9).Valor = 0
                                        Prms(10).Campo = "VliVlrEnc" : Prms(10).Tipo = DbType.Double : Prms(10).Valor = 0
                                        Prms(11).Campo = "CodOrdClb" : Prms(11).Tipo = DbType.String : Prms(11).Valor = If(Not DR.IsNull("CodOrdClb"), DR.Item("CodOrdClb"), "")
                                        Prms(12).Campo = "CodObjeto" : Prms(12).Tipo = DbType.String : Prms(12).Valor = If(Not DR.IsNull("CodObjeto"), DR.Item("CodObjeto"), "")
                                        Prms(13).Campo = "CodSistem" : Prms(13).Tipo = DbType.String : Prms(13).Valor = If(Not DR.IsNull("CodSistem"), DR.Item("CodSistem"), "")
                                        Prms(14).Campo = "FlgTipEnt" : Prms(14).Tipo = DbType.String : Prms(14).Valor = If(Not DR.IsNull("FlgTipEnt"), DR.Item("FlgTipEnt"), "I")
                                        Prms(15).Campo = "CodCenCst" : Prms(15).Tipo = DbType.String : Prms(15).Valor = If(Not DR.IsNull("CodCenCst"), DR.Item("CodCenCst"), "")
                                        Prms(16).Campo = "CodCliNte" : Prms(16).Tipo = DbType.String : Prms(16).Valor = If(Not DR.IsNull("CodCliNte"), DR.Item("CodCliNte"), "")
                                        Prms(17).Campo = "CodConta_" : Prms(17).Tipo = DbType.String : Prms(17).Valor = If(Not DR.IsNull("CodConta_"), DR.Item("CodConta_"), "")
                                        Prms(18).Campo = "FlgReqCmp" : Prms(18).Tipo = DbType.Boolean : Prms(18).Valor = True
                                        Prms(19).Campo = "ObsRqcItm" : Prms(19).Tipo = DbType.String : Prms(19).Valor = If(Not DR.IsNull("ObsRqcItm"), DR.Item("ObsRqcItm"), "")
                                        Prms(20).Campo = "CodUpdFun" : Prms(20).Tipo = DbType.String : Prms(20).Valor = CodFuncionario
                                        Prms(21).Campo = "DatUpdFun" : Prms(21).Tipo = DbType.DateTime : Prms(21).Valor = Now
                                        Fnc.BDInserir("ReqEncItemConsul", Prms)
                                    End If
                                Next
                            End If
                        Next
                    Catch Ex As Exception
                    End Try
                End If
                DSItems.Clear()
            End Using
            DS.Clear()

        End If

        '-----------------------------------------------------------------------------------------------
        'Ir buscar os valores que foram registados para as consultas
        '-----------------------------------------------------------------------------------------------
        If Prp.MotorBD = "JET" Then
            ' Access (JET) SQL needs IIF(... IS NULL ...) where SQL Server uses ISNULL. Both forms
            ' sum TotVlrEnc per supplier and type, counting nulls as 0.
            Sql = "SELECT CodForNcd, CodTipReg, SUM(IIF(TotVlrEnc IS NULL, 0, TotVlrEnc)) AS Total " &
                  "FROM ReqEncItemConsul " &
                  "WHERE UltRqcEnc = " & CodIntEncomenda & " " &
                  "GROUP BY CodForNcd, CodTipReg " &
                  "ORDER BY CodForNcd, CodTipReg"
        ElseIf Prp.MotorBD = "SQL" Then
            Sql = "SELECT CodForNcd, CodTipReg, SUM(ISNULL(TotVlrEnc, 0)) AS Total " &
                  "FROM ReqEncItemConsul " &
                  "WHERE UltRqcEnc = " & CodIntEncomenda & " " &
                  "GROUP BY CodForNcd, CodTipReg " &
                  "ORDER BY CodForNcd, CodTipReg"
        End If
        ' Yields one row per supplier and type: 'M' sums go to TotArtigos, 'O' sums to TotOutros,
        ' and any other type is ignored.
        Using DSValores As DataSet = Fnc.BDSelect(Sql)
            If DSValores.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In DSValores.Tables(0).Rows
                        If Not DR.IsNull("CodForNcd") AndAlso DR.Item("CodForNcd") <> "" Then
                            ' Totals are attached only to suppliers found in ReqEncConsultas, so
                            ' quote rows of any other supplier are read but not written anywhere.
                            Dim EncForn As EncFornecedor = LstFornecedores.FirstOrDefault(Function(X) X.CodFornecedor = DR.Item("CodForNcd"))
                            If EncForn IsNot Nothing Then
                                If Not DR.IsNull("CodTipReg") AndAlso DR.Item("CodTipReg").ToString.ToUpper = "M" AndAlso Not DR.IsNull("Total") Then
                                    EncForn.TotArtigos = DR.Item("Total")
                                ElseIf Not DR.IsNull("CodTipReg") AndAlso DR.Item("CodTipReg").ToString.ToUpper = "O" AndAlso Not DR.IsNull("Total") Then
                                    EncForn.TotOutros = DR.Item("Total")
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DSValores.Clear()
        End Using

        '-----------------------------------------------------------------------------------------------
        'Iterar por cada fornecedor para actualizar os valores da consulta
        '-----------------------------------------------------------------------------------------------
        For Each EncForn As EncFornecedor In LstFornecedores
            ' Every listed supplier is written, including those without quote rows, whose totals
            ' stay at the class defaults of 0. VlrConsul is the sum of the two; for example,
            ' TotArtigos 120 and TotOutros 30 give 150.
            Dim Prms(2) As Functions.Param
            Prms(0).Campo = "VlrTotArt" : Prms(0).Tipo = DbType.Double : Prms(0).Valor = EncForn.TotArtigos
            Prms(1).Campo = "VlrTotSrv" : Prms(1).Tipo = DbType.Double : Prms(1).Valor = EncForn.TotOutros
            Prms(2).Campo = "VlrConsul" : Prms(2).Tipo = DbType.Double : Prms(2).Valor = EncForn.TotArtigos + EncForn.TotOutros
            ' The update is keyed by order and supplier, and the supplier code goes through
            ' FixString because it is embedded in a quoted SQL literal.
            Fnc.BDActualizar("ReqEncConsultas", Prms, "UltRqcEnc = " & CodIntEncomenda & " AND " & "CodForNcd = '" & Fnc.FixString(EncForn.CodFornecedor) & "'")
        Next

    End Sub

    ''' <summary>
    ''' Método que actualiza os items cruzados com o pedido de compra.
    ''' Cria os registos de consultas em caso de ter sido inserido um fornecedor de última hora
    ''' Actualizar os custos a partir do artigo associado ao fornecedor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ActualizarItemsEncomendados(ByVal CodIntEncomenda As Integer, ByVal CodFuncionario As String)

#Region "Variáveis"

        ' Resynchronises an order after its purchase-request links change, in four passes. It
        ' copies the summed linked quantity onto each article item and its quote rows, recomputes
        ' the money values of every 'M' quote row, rebuilds per-supplier totals into
        ' ReqEncConsultas, and finally calls ActualizarValoresEncomenda. Each pass reads what the
        ' previous one wrote, so the order of the passes matters.
        Dim Sql As String = String.Empty
        Dim Filtro As String = String.Empty
        Dim DS As New DataSet
        Dim LstFornecedores As New List(Of EncFornecedor)
        Dim Fnc As New Functions With {.Produto = Produto}
        ' These parameter arrays are declared once and refilled on every iteration. Each pass sets
        ' every element it uses before calling BDActualizar, so no value carries over from one row
        ' to the next.
        Dim PrmsArtigo(2) As Functions.Param
        Dim PrmsOutros(5) As Functions.Param
        Dim PrmsCompras(0) As Functions.Param
        Dim PrmsItemConsulta(2) As Functions.Param
        ' In the last pass this flag becomes True once the row's supplier is found in
        ' LstFornecedores; False means a new list entry must be created.
        Dim Erro As Boolean = False

#End Region

        '-----------------------------------------------------------------------------------------------
        'Determinar a quantidade encomendada (soma de todos os itens encomendados para compras)
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT ReqEncCompra.ItmEncArt, SUM(ReqEncCompra.QtdArtEnc) AS Total " &
              "FROM ReqEncCompra " &
              "WHERE ReqEncCompra.UltRqcEnc = " & CodIntEncomenda & " AND NOT ReqEncCompra.ItmEncArt IS NULL " &
              "GROUP BY ReqEncCompra.ItmEncArt " &
              "ORDER BY ReqEncCompra.ItmEncArt"
        ' Sums ReqEncCompra.QtdArtEnc per order item; for instance, links of 3 and 2 units for
        ' item 1 give a Total of 5. Items with no purchase-request link are absent from the result
        ' and keep their current quantity.
        DS = Fnc.BDSelect(Sql)
        If DS.Tables.Count <> 0 Then
            Try
                For Each DR As DataRow In DS.Tables(0).Rows
                    'Acerta o campo QtdArtEnc na tabela ReqEncItem
                    PrmsCompras(0).Campo = "QtdArtEnc" : PrmsCompras(0).Tipo = DbType.Double : PrmsCompras(0).Valor = DR.Item("Total")
                    'SQL para os artigos
                    PrmsItemConsulta(0).Campo = "QtdArtEnc" : PrmsItemConsulta(0).Tipo = DbType.Double : PrmsItemConsulta(0).Valor = DR.Item("Total")
                    ' The user and time stamp go only to the quote rows; the ReqEncItem update
                    ' carries just the quantity.
                    PrmsItemConsulta(1).Campo = "CodUpdFun" : PrmsItemConsulta(1).Tipo = DbType.String : PrmsItemConsulta(1).Valor = CodFuncionario
                    PrmsItemConsulta(2).Campo = "DatUpdFun" : PrmsItemConsulta(2).Tipo = DbType.DateTime : PrmsItemConsulta(2).Valor = Now
                    'SQL para actualizar as tabelas
                    If Fnc.BDActualizar("ReqEncItem", PrmsCompras, "UltRqcEnc = " & CodIntEncomenda & " AND " & "ItmEncArt = " & DR.Item("ItmEncArt")) Then
                        ' The item's quote rows, one per supplier, are updated only after
                        ' ReqEncItem succeeds. A failure in either update ends this pass with Exit
                        ' For, and later items keep their old quantity.
                        If Not Fnc.BDActualizar("ReqEncItemConsul", PrmsItemConsulta, "UltRqcEnc = " & CodIntEncomenda & " AND " & "ItmEncArt = " & DR.Item("ItmEncArt")) Then
                            Exit For
                        End If
                    Else
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try
        End If
        DS.Clear()

        '-----------------------------------------------------------------------------------------------
        'Actualizar os valores financeiros para os artigos
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT CodForNcd, ItmEncArt, QtdArtEnc, CstArtEnc, DesVlrEnc, CodTaxIva " &
              "FROM ReqEncItemConsul " &
              "WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'M' " &
              "ORDER BY ItmEncArt"
        ' Second pass: recomputes the money columns of every 'M' quote row from its stored
        ' quantity, cost, discount percentage and VAT rate, which picks up the quantities changed
        ' by the first pass.
        DS = Fnc.BDSelect(Sql)
        If DS.Tables.Count <> 0 Then
            Try
                For Each DR As DataRow In DS.Tables(0).Rows
                    ' Rows without a supplier or an item number are skipped, because the update
                    ' filter below needs both to address a single row.
                    If Not DR.IsNull("CodForNcd") AndAlso DR.Item("CodForNcd") <> "" And Not DR.IsNull("ItmEncArt") Then

                        'Subtotal
                        PrmsOutros(0).Campo = "SubVlrEnc" : PrmsOutros(0).Tipo = DbType.Double
                        If Not DR.IsNull("QtdArtEnc") AndAlso Not DR.IsNull("CstArtEnc") Then
                            ' The subtotal ignores the discount; a null quantity or cost gives 0.
                            PrmsOutros(0).Valor = CDbl(DR.Item("QtdArtEnc")) * CDbl(DR.Item("CstArtEnc"))
                        Else
                            PrmsOutros(0).Valor = 0
                        End If

                        'Total
                        PrmsOutros(1).Campo = "TotVlrEnc" : PrmsOutros(1).Tipo = DbType.Double
                        If Not DR.IsNull("QtdArtEnc") AndAlso Not DR.IsNull("CstArtEnc") AndAlso Not DR.IsNull("DesVlrEnc") Then
                            ' DesVlrEnc is a percentage. Example: quantity 10, cost 3 and discount
                            ' 5 give 30 × (1 − 0.05) = 28.5, and with a null discount the total is
                            ' the plain 30.
                            PrmsOutros(1).Valor = (CDbl(DR.Item("QtdArtEnc")) * CDbl(DR.Item("CstArtEnc"))) * (1 - (CDbl(DR.Item("DesVlrEnc")) / 100))
                        ElseIf Not DR.IsNull("QtdArtEnc") AndAlso Not DR.IsNull("CstArtEnc") Then
                            PrmsOutros(1).Valor = CDbl(DR.Item("QtdArtEnc")) * CDbl(DR.Item("CstArtEnc"))
                        Else
                            PrmsOutros(1).Valor = 0
                        End If

                        'IVA
                        PrmsOutros(2).Campo = "IvaVlrEnc" : PrmsOutros(2).Tipo = DbType.Double
                        If Not DR.IsNull("QtdArtEnc") AndAlso Not DR.IsNull("CstArtEnc") AndAlso Not DR.IsNull("DesVlrEnc") AndAlso Not DR.IsNull("CodTaxIva") Then
                            ' VAT is charged on the discounted value. Continuing the example with
                            ' CodTaxIva 23, 28.5 × 0.23 = 6.555; a null rate gives VAT 0.
                            PrmsOutros(2).Valor = (CDbl(DR.Item("QtdArtEnc")) * CDbl(DR.Item("CstArtEnc"))) * (1 - (CDbl(DR.Item("DesVlrEnc")) / 100)) * (CDbl(DR.Item("CodTaxIva")) / 100)
                        ElseIf Not DR.IsNull("QtdArtEnc") AndAlso Not DR.IsNull("CstArtEnc") AndAlso Not DR.IsNull("CodTaxIva") Then
                            PrmsOutros(2).Valor = (CDbl(DR.Item("QtdArtEnc")) * CDbl(DR.Item("CstArtEnc"))) * (CDbl(DR.Item("CodTaxIva")) / 100)
                        Else
                            PrmsOutros(2).Valor = 0
                        End If

                        'Valor liquido
                        PrmsOutros(3).Campo = "VliVlrEnc" : PrmsOutros(3).Tipo = DbType.Double
                        If Not DR.IsNull("QtdArtEnc") AndAlso Not DR.IsNull("CstArtEnc") AndAlso Not DR.IsNull("DesVlrEnc") AndAlso Not DR.IsNull("CodTaxIva") Then
                            ' The net value is the discounted value plus VAT, 28.5 × 1.23 = 35.055
                            ' in the example. It falls back the same way as VAT when the discount
                            ' or the rate is null.
                            PrmsOutros(3).Valor = (CDbl(DR.Item("QtdArtEnc")) * CDbl(DR.Item("CstArtEnc"))) * (1 - (CDbl(DR.Item("DesVlrEnc")) / 100)) * (1 + (CDbl(DR.Item("CodTaxIva")) / 100))
                        ElseIf Not DR.IsNull("QtdArtEnc") AndAlso Not DR.IsNull("CstArtEnc") AndAlso Not DR.IsNull("CodTaxIva") Then
                            PrmsOutros(3).Valor = (CDbl(DR.Item("QtdArtEnc")) * CDbl(DR.Item("CstArtEnc"))) * (1 + (CDbl(DR.Item("CodTaxIva")) / 100))
                        Else
                            PrmsOutros(3).Valor = 0
                        End If

                        'SQL para os artigos
                        PrmsOutros(4).Campo = "CodUpdFun" : PrmsOutros(4).Tipo = DbType.String : PrmsOutros(4).Valor = CodFuncionario
                        PrmsOutros(5).Campo = "DatUpdFun" : PrmsOutros(5).Tipo = DbType.DateTime : PrmsOutros(5).Valor = Now

                        'SQL para actualizar as tabelas
                        Filtro = "UltRqcEnc = " & CodIntEncomenda & " AND " & "CodForNcd = '" & Fnc.FixString(DR.Item("CodForNcd")) & "' AND " & "ItmEncArt = " & DR.Item("ItmEncArt")
                        ' A failed update ends this pass, and the remaining rows keep their
                        ' previous values, but the later passes still run.
                        If Not Fnc.BDActualizar("ReqEncItemConsul", PrmsOutros, Filtro) Then
                            Exit For
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        End If
        DS.Clear()

        '-----------------------------------------------------------------------------------------------
        'Ir buscar a lista de fornecedores
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT CodForNcd " &
                "FROM ReqEncConsultas " &
                "WHERE UltRqcEnc = " & CodIntEncomenda & " " &
                "ORDER BY CodForNcd"
        ' Seeds the per-supplier list with zero totals from ReqEncConsultas, in supplier order.
        DS = Fnc.BDSelect(Sql)
        If DS.Tables.Count <> 0 Then
            Try
                For Each DR As DataRow In DS.Tables(0).Rows
                    If Not DR.IsNull("CodForNcd") AndAlso DR.Item("CodForNcd") <> "" Then
                        LstFornecedores.Add(New EncFornecedor With {.CodFornecedor = DR.Item("CodForNcd")})
                    End If
                Next
            Catch ex As Exception
            End Try
        End If
        DS.Clear()

        '-----------------------------------------------------------------------------------------------
        'Processar todos os fornecedores
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT CodForNcd, CodTipReg, TotVlrEnc " &
              "FROM ReqEncItemConsul " &
              "WHERE UltRqcEnc = " & CodIntEncomenda & " " &
              "ORDER BY CodForNcd, CodTipReg"
        ' Reads every quote row's TotVlrEnc, with the 'M' rows as just recomputed, and sums the
        ' totals per supplier in memory rather than with a GROUP BY.
        DS = Fnc.BDSelect(Sql)
        If DS.Tables.Count <> 0 Then
            Try
                For Each DR As DataRow In DS.Tables(0).Rows
                    'Procurar o fornecedor
                    If Not DR.IsNull("CodForNcd") AndAlso DR.Item("CodForNcd") <> "" Then
                        ' Reset for each row, so the search result of one row does not leak into
                        ' the next.
                        Erro = False
                        'Verificar se o fornecedor já existe a lista
                        For Each EForn As EncFornecedor In LstFornecedores
                            'Já existe: somar os valores já registados com os actuais
                            If EForn.CodFornecedor = DR.Item("CodForNcd") Then
                                ' Type codes are compared exactly with "M" and "O". A row with any
                                ' other code still marks the supplier as found but adds nothing.
                                If Not DR.IsNull("CodTipReg") AndAlso DR.Item("CodTipReg") = "M" Then
                                    If Not DR.IsNull("TotVlrEnc") Then
                                        EForn.TotArtigos += CDbl(DR.Item("TotVlrEnc"))
                                    End If
                                ElseIf Not DR.IsNull("CodTipReg") AndAlso DR.Item("CodTipReg") = "O" AndAlso Not DR.IsNull("TotVlrEnc") Then
                                    EForn.TotOutros += CDbl(DR.Item("TotVlrEnc"))
                                End If
                                Erro = True
                                Exit For
                            End If
                        Next
                        'Não existe: adicionar a lista
                        If Not Erro Then
                            ' A supplier with quote rows but no ReqEncConsultas row is added here,
                            ' with this first row's value as its starting total. Its later rows
                            ' are then summed by the branch above.
                            Dim EForn As New EncFornecedor
                            EForn.CodFornecedor = DR.Item("CodForNcd")
                            If Not DR.IsNull("CodTipReg") AndAlso DR.Item("CodTipReg") = "M" Then
                                If Not DR.IsNull("TotVlrEnc") Then
                                    EForn.TotArtigos = DR.Item("TotVlrEnc")
                                End If
                            ElseIf Not DR.IsNull("CodTipReg") AndAlso DR.Item("CodTipReg") = "O" AndAlso Not DR.IsNull("TotVlrEnc") Then
                                EForn.TotOutros = DR.Item("TotVlrEnc")
                            End If
                            LstFornecedores.Add(EForn)
                        End If
                    End If
                Next

                '-----------------------------------------------------------------------------------------------
                'Para cada fornecedor, registar os dados
                '-----------------------------------------------------------------------------------------------
                For Each EForn As EncFornecedor In LstFornecedores
                    ' Writes VlrTotArt, VlrTotSrv and their sum for every supplier in the list.
                    ' For suppliers added from quote rows, the filter finds no ReqEncConsultas
                    ' row, because none existed when the list was built.
                    PrmsArtigo(0).Campo = "VlrTotArt" : PrmsArtigo(0).Tipo = DbType.Double : PrmsArtigo(0).Valor = EForn.TotArtigos
                    PrmsArtigo(1).Campo = "VlrTotSrv" : PrmsArtigo(1).Tipo = DbType.Double : PrmsArtigo(1).Valor = EForn.TotOutros
                    PrmsArtigo(2).Campo = "VlrConsul" : PrmsArtigo(2).Tipo = DbType.Double : PrmsArtigo(2).Valor = EForn.TotArtigos + EForn.TotOutros
                    ' ActualizarValoresEncomenda is called after this loop and reads these stored
                    ' totals back. It sits inside the same Try, so it does not run if an exception
                    ' occurs earlier in this block or the query returned no table.
                    Fnc.BDActualizar("ReqEncConsultas", PrmsArtigo, "UltRqcEnc = " & CodIntEncomenda & " AND " & "CodForNcd = '" & Fnc.FixString(EForn.CodFornecedor) & "'")
                Next

                '-----------------------------------------------------------------------------------------------
                'Actualiza o valor de custo e a proposta da encomenda
                '-----------------------------------------------------------------------------------------------
                ActualizarValoresEncomenda(CodIntEncomenda, CodFuncionario)
            Catch ex As Exception
            End Try
        End If
        DS.Clear()

    End Sub

    ''' <summary>
    ''' Método que actualiza o estado das encomendas
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ActualizarRecepcaoEncomenda(ByVal CodIntEncomenda As Integer, ByVal CodFuncionario As String)

#Region "Variáveis"

        ' Derives what has been received for an order from its chosen supplier's quote lines.
        ' Article quantities and values come from entry movements and Cadap records, and other
        ' lines' values come from Cadap. It writes these to ReqEncItemConsul, spreads received
        ' article quantities over the linked purchase-request lines, and refreshes each touched
        ' request. It then sets the order status StaRqcEnc to EMI, PAR or REC.
        Dim Sql As String = String.Empty
        ' Statuses start at "EMI" and stay so when the matching list is empty or nothing is
        ' counted.
        Dim StaItemArtigo As String = "EMI"
        Dim StaItemOutro As String = "EMI"
        Dim StaReqEnc As String = "EMI"
        Dim Fnc As New Functions With {.Produto = Produto}
        Dim PrmsEncomenda(2) As Functions.Param
        Dim PrmsCompra(0) As Functions.Param
        Dim PrmsArtigo(3) As Functions.Param
        Dim PrmsOutro(2) As Functions.Param
        Dim EncArtigos As New List(Of EncomendaArtigos)
        Dim EncOutros As New List(Of EncomendaOutros)
        Dim CodFornecedor As String = String.Empty
        ' Order-wide counters: ordered and received article quantities, and the number of 'O'
        ' lines in total and with any receipt.
        Dim TotEncArtigos As Double = 0
        Dim QtdRecArtigos As Double = 0
        ' Working values for spreading one item's received quantity across its purchase-request
        ' links.
        Dim QtdCompra As Double = 0
        Dim QtdRestante As Double = 0
        Dim TotEncPropostas As Double = 0
        Dim QtdRecPropostas As Double = 0
        Dim PrpBD As New Properties With {.Produto = Produto}

#End Region

        '-----------------------------------------------------------------------------------------------
        'Determina qual é o fornecedor para a conclusão da encomenda
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT CodForNcd " &
              "FROM ReqEnc " &
              "WHERE UltRqcEnc = " & CodIntEncomenda
        ' The chosen supplier is the one on the order header ReqEnc. With no header row or a null
        ' code it stays empty and is still used in the filters below.
        Using DS As DataSet = Fnc.BDSelect(Sql)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    CodFornecedor = If(Not DS.Tables(0).Rows(0).IsNull("CodForNcd"), DS.Tables(0).Rows(0).Item("CodForNcd"), "")
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using

        '-----------------------------------------------------------------------------------------------
        'Determina a lista de artigos relativos ao fornecedor da conclusão
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT ItmEncArt, CodArtigo, FlgArtFim, QtdArtEnc, TotVlrEnc " &
              "FROM ReqEncItemConsul " &
              "WHERE UltRqcEnc = " & CodIntEncomenda & " AND " &
              "CodForNcd = '" & Fnc.FixString(CodFornecedor) & "' AND " &
              "CodTipReg = 'M'"
        ' Loads only the 'M' quote lines of that supplier; other suppliers' quotes play no part in
        ' receipt.
        Using DS As DataSet = Fnc.BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        ' Lines without an item number or article code are left out, so they are
                        ' neither updated nor counted in the status.
                        If Not DR.IsNull("ItmEncArt") AndAlso Not DR.IsNull("CodArtigo") AndAlso DR.Item("CodArtigo") <> "" Then
                            EncArtigos.Add(
                                New EncomendaArtigos With {.ItmArtigo = DR.Item("ItmEncArt"),
                                                           .CodArtigo = DR.Item("CodArtigo"),
                                                           .RemFinal = If(Not DR.IsNull("FlgArtFim"), DR.Item("FlgArtFim"), False),
                                                           .QtdEncomenda = If(Not DR.IsNull("QtdArtEnc"), DR.Item("QtdArtEnc"), 0),
                                                           .TotEncomenda = If(Not DR.IsNull("TotVlrEnc"), DR.Item("TotVlrEnc"), 0),
                                                           .QtdRecedida = 0,
                                                           .TotRecebido = 0})
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using

        '-----------------------------------------------------------------------------------------------
        'Determina a quantidade passada para stock, as devoluções e os valores recebidos
        '-----------------------------------------------------------------------------------------------
        For Each EncAR As EncomendaArtigos In EncArtigos
            ' Adds a filter on FlgCnsLid, written as True for JET and as 1 for SQL Server. The
            ' fragment is appended to the end of the Movimentos query that follows.
            If PrpBD.MotorBD = "JET" Then
                Sql = "AND FlgCnsLid = True "
            ElseIf PrpBD.MotorBD = "SQL" Then
                Sql = "AND FlgCnsLid = 1 "
            End If

            '
            'Determinar as quantidades movimentadasvalores
            '
            Sql = "SELECT QtdMovMto, QtdArtDev, ValMovMto, VlrMoeda_ " &
                  "FROM Movimentos " &
                  "WHERE UltRqcEnc = " & CodIntEncomenda & " AND " &
                  "CodMovMto = 'E' AND " &
                  "ItmEncArt = " & EncAR.ItmArtigo & " AND " &
                  "CodArtigo = '" & Fnc.FixString(EncAR.CodArtigo) & "' " &
                  Sql
            ' Entry movements (CodMovMto 'E') for this order item and article. Each row adds its
            ' quantity and subtracts its returned quantity; for example, rows of 5 in, and 4 in
            ' with 1 returned, give QtdRecedida 8.
            Using DS As DataSet = Fnc.BDSelect(Sql)
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each DR As DataRow In DS.Tables(0).Rows
                            If Not DR.IsNull("QtdMovMto") Then
                                EncAR.QtdRecedida += CDbl(DR.Item("QtdMovMto"))
                            End If
                            If Not DR.IsNull("QtdArtDev") Then
                                EncAR.QtdRecedida -= CDbl(DR.Item("QtdArtDev"))
                            End If
                            If Not DR.IsNull("ValMovMto") Then
                                ' A value is multiplied by the row's rate when VlrMoeda_ is
                                ' present and non-zero; otherwise it is taken as it stands. For
                                ' example, ValMovMto 100 at rate 1.1 adds 110.
                                If Not DR.IsNull("VlrMoeda_") AndAlso CDbl(DR.Item("VlrMoeda_")) <> 0 Then
                                    EncAR.TotRecebido += (CDbl(DR.Item("ValMovMto")) * CDbl(DR.Item("VlrMoeda_")))
                                Else
                                    EncAR.TotRecebido += CDbl(DR.Item("ValMovMto"))
                                End If
                            End If
                            ' Any matching row marks the item as received, even one with only null
                            ' quantities.
                            EncAR.RegRecebido = True
                        Next
                    Catch ex As Exception
                    End Try
                End If
                DS.Clear()
            End Using

            ' Cadap records for the same order item and article add further quantities and values,
            ' with the same rate rule. Unlike movements, there is no returned quantity and no
            ' FlgCnsLid filter.
            Sql = "SELECT QtdArtigo, ValAptReg, VlrMoeda_ " &
                  "FROM Cadap " &
                  "WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'M' " &
                  "AND ItmEncArt = " & EncAR.ItmArtigo & " AND CodArtigo = '" & Fnc.FixString(EncAR.CodArtigo) & "'"
            Using DS As DataSet = Fnc.BDSelect(Sql)
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each DR As DataRow In DS.Tables(0).Rows
                            If Not DR.IsNull("QtdArtigo") Then
                                EncAR.QtdRecedida += CDbl(DR.Item("QtdArtigo"))
                            End If
                            If Not DR.IsNull("ValAptReg") Then
                                If Not DR.IsNull("VlrMoeda_") AndAlso CDbl(DR.Item("VlrMoeda_")) <> 0 Then
                                    EncAR.TotRecebido += (CDbl(DR.Item("ValAptReg")) * CDbl(DR.Item("VlrMoeda_")))
                                Else
                                    EncAR.TotRecebido += CDbl(DR.Item("ValAptReg"))
                                End If
                            End If
                            EncAR.RegRecebido = True
                        Next
                    Catch ex As Exception
                    End Try
                End If
                DS.Clear()
            End Using

            '-----------------------------------------------------------------------------------------------
            'Actualizar itens da encomenda
            '-----------------------------------------------------------------------------------------------
            PrmsArtigo(0).Campo = "QtdArtRec" : PrmsArtigo(0).Tipo = DbType.Double : PrmsArtigo(0).Valor = If(EncAR.RegRecebido, EncAR.QtdRecedida, "")
            ' With no receipt row, an empty string is passed instead of 0 for the quantity and the
            ' value, and storing it is left to BDActualizar. Only the chosen supplier's quote line
            ' is updated.
            PrmsArtigo(1).Campo = "TotVlrRec" : PrmsArtigo(1).Tipo = DbType.Double : PrmsArtigo(1).Valor = If(EncAR.RegRecebido, EncAR.TotRecebido, "")
            PrmsArtigo(2).Campo = "CodUpdFun" : PrmsArtigo(2).Tipo = DbType.String : PrmsArtigo(2).Valor = CodFuncionario
            PrmsArtigo(3).Campo = "DatUpdFun" : PrmsArtigo(3).Tipo = DbType.DateTime : PrmsArtigo(3).Valor = Now
            Sql = "UltRqcEnc = " & CodIntEncomenda & " AND " &
                  "CodForNcd = '" & Fnc.FixString(CodFornecedor) & "' AND " &
                  "CodTipReg = 'M' AND " &
                  "ItmEncArt = " & EncAR.ItmArtigo & " AND " &
                  "CodArtigo = '" & Fnc.FixString(EncAR.CodArtigo) & "'"
            ' Purchase-request lines and the counters below are touched only when this update
            ' succeeds. Otherwise the item stays out of TotEncArtigos and QtdRecArtigos.
            If Fnc.BDActualizar("ReqEncItemConsul", PrmsArtigo, Sql) Then

                ' A received item shares its quantity out over the linked request lines, while an
                ' unreceived item clears the received quantity on every linked line.
                If EncAR.RegRecebido Then
                    'Definir a quantidade restante a registar com base no valor da recepção
                    QtdRestante = EncAR.QtdRecedida

                    'Processar de acordo com o critério: não vamos receber mas que o pedido de compra
                    If PrpBD.MotorBD = "JET" Then
                        ' Linked lines whose request item has FlgArtFim set are excluded. Lines
                        ' with no matching request item are kept, because the LEFT JOIN yields
                        ' null and the IS NULL test passes.
                        Sql = "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False) "
                    ElseIf PrpBD.MotorBD = "SQL" Then
                        Sql = "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0) "
                    End If
                    ' Ordered by UltReqCmp, so links to lower request numbers are filled first.
                    Sql = "SELECT ReqEncCompra.UltReqCmp, ReqEncCompra.ItmCmpArt, ReqEncCompra.QtdArtEnc " &
                          "FROM (ReqEncCompra " &
                          "LEFT JOIN ItReqCompra ON ReqEncCompra.UltReqCmp = ItReqCompra.UltReqCmp " &
                          "AND ReqEncCompra.ItmCmpArt = ItReqCompra.ItmEncArt) " &
                          "WHERE ReqEncCompra.UltRqcEnc = " & CodIntEncomenda & " AND ReqEncCompra.ItmEncArt = " & EncAR.ItmArtigo & " " &
                          Sql & "ORDER BY ReqEncCompra.UltReqCmp"
                    Using DS As DataSet = Fnc.BDSelect(Sql)
                        If DS.Tables.Count <> 0 Then
                            Try
                                For Each DR As DataRow In DS.Tables(0).Rows
                                    ' Each link takes as much as it asked for while quantity
                                    ' remains. Example: QtdRecedida 7 over links asking 5 and 4
                                    ' gives the first 5, leaving 2, and the second 2, leaving 0.
                                    ' Any further link gets 0, because 0 minus its quantity is
                                    ' negative. A negative QtdRecedida updates none of the links.
                                    If Not DR.IsNull("UltReqCmp") And Not DR.IsNull("QtdArtEnc") AndAlso QtdRestante >= 0 Then
                                        If (QtdRestante - CDbl(DR.Item("QtdArtEnc"))) >= 0 Then
                                            'A quantidade recebida é maior que a prevista. Atribui a quantidade prevista e continua a ver as restantes
                                            QtdCompra = DR.Item("QtdArtEnc")
                                            QtdRestante -= CDbl(DR.Item("QtdArtEnc"))
                                        Else
                                            QtdCompra = QtdRestante
                                            'A quantidade prevista é maior que prevista. Atribui a quantidade restante e sai
                                            QtdRestante = 0
                                        End If
                                        'Acerta a quantidade recebida. Se devolver true, a linha da encomenda de compras e o item do pedido de compra
                                        'foi actualizado
                                        PrmsCompra(0).Campo = "QtdArtRec" : PrmsCompra(0).Tipo = DbType.Double : PrmsCompra(0).Valor = QtdCompra
                                        ' QtdArtRec on the link row is set first, and the request
                                        ' item and request header follow only if that succeeded.
                                        If Fnc.BDActualizar("ReqEncCompra", PrmsCompra, "UltRqcEnc = " & CodIntEncomenda & " AND ItmEncArt = " & EncAR.ItmArtigo & " AND " &
                                                            "UltReqCmp = " & CInt(DR.Item("UltReqCmp"))) Then
                                            'Já poss houve lançamento na tabela ReqEncCompra. Se for o caso, lançar na tabela ItReqCompra
                                            If Not DR.IsNull("ItmCmpArt") AndAlso CInt(DR.Item("UltReqCmp")) <> -1 Then
                                                ' Skipped when the link has no request item or its
                                                ' request number is −1. Otherwise the same QtdArtRec
                                                ' is written to ItReqCompra, and the request's
                                                ' status is recomputed.
                                                If Fnc.BDActualizar("ItReqCompra", PrmsCompra, "UltReqCmp = " & CInt(DR.Item("UltReqCmp")) & " AND ItmEncArt = " & CInt(DR.Item("ItmCmpArt"))) Then
                                                    'Tentar actualizar o pedido de compra
                                                    ActualizarRecepcaoPedidoCompra(DR.Item("UltReqCmp"))
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        End If
                        DS.Clear()
                    End Using
                Else
                    'Processar de acordo com o critério: não vamos receber mas que o pedido de compra
                    If PrpBD.MotorBD = "JET" Then
                        Sql = "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False) "
                    ElseIf PrpBD.MotorBD = "SQL" Then
                        Sql = "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0) "
                    End If
                    Sql = "SELECT ReqEncCompra.UltReqCmp, ReqEncCompra.ItmCmpArt, ReqEncCompra.QtdArtEnc " &
                          "FROM (ReqEncCompra " &
                          "LEFT JOIN ItReqCompra ON ReqEncCompra.UltReqCmp = ItReqCompra.UltReqCmp " &
                          "AND ReqEncCompra.ItmCmpArt = ItReqCompra.ItmEncArt) " &
                          "WHERE ReqEncCompra.UltRqcEnc = " & CodIntEncomenda & " AND ReqEncCompra.ItmEncArt = " & EncAR.ItmArtigo & " " &
                          Sql & "ORDER BY ReqEncCompra.UltReqCmp"
                    ' Same linked lines and FlgArtFim filter as above. Here every link has
                    ' QtdArtRec set to an empty string, because nothing was recorded as received
                    ' for the item.
                    Using DS As DataSet = Fnc.BDSelect(Sql)
                        If DS.Tables.Count <> 0 Then
                            For Each DR As DataRow In DS.Tables(0).Rows
                                If Not DR.IsNull("UltReqCmp") Then
                                    'Acerta a quantidade recebida. Se devolver true, a linha da encomenda de compras e o item do pedido de compra
                                    'foi actualizado
                                    PrmsCompra(0).Campo = "QtdArtRec" : PrmsCompra(0).Tipo = DbType.Double : PrmsCompra(0).Valor = ""
                                    If Fnc.BDActualizar("ReqEncCompra", PrmsCompra, "UltRqcEnc = " & CodIntEncomenda & " AND ItmEncArt = " & CInt(EncAR.ItmArtigo) & " AND " &
                                                        "UltReqCmp = " & CInt(DR.Item("UltReqCmp"))) Then
                                        'Já poss houve lançamento na tabela ReqEncCompra. Se for o caso, lançar na tabela ItReqCompra
                                        If Not DR.IsNull("ItmCmpArt") AndAlso CInt(DR.Item("UltReqCmp")) <> -1 Then
                                            If Fnc.BDActualizar("ItReqCompra", PrmsCompra, "UltReqCmp = " & CInt(DR.Item("UltReqCmp")) & " AND ItmEncArt = " & CInt(DR.Item("ItmCmpArt"))) Then
                                                'Tentar actualizar o pedido de compra
                                                ActualizarRecepcaoPedidoCompra(DR.Item("UltReqCmp"))
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        DS.Clear()
                    End Using
                End If

                '-----------------------------------------------------------------------------------------------
                'Contabilizar a quantidade encomenda e recebida, e verificar se o item foi dado como fim
                '-----------------------------------------------------------------------------------------------
                TotEncArtigos += EncAR.QtdEncomenda
                ' An item flagged as final delivery counts as fully received at its ordered
                ' quantity, whatever actually arrived. For example, ordered 5, received 3 and
                ' flagged adds 5 to both counters.
                If EncAR.RemFinal Then
                    QtdRecArtigos += EncAR.QtdEncomenda
                Else
                    QtdRecArtigos += EncAR.QtdRecedida
                End If

            End If

        Next

        '-----------------------------------------------------------------------------------------------
        'Definir o estado da entrega
        '-----------------------------------------------------------------------------------------------
        If TotEncArtigos <> 0 And QtdRecArtigos = 0 Then
            ' EMI when nothing counts as received, PAR when less than ordered in total. With
            ' TotEncArtigos 0 no branch applies, and the status keeps its initial EMI.
            StaItemArtigo = "EMI"
        ElseIf TotEncArtigos <> 0 And QtdRecArtigos < TotEncArtigos Then
            StaItemArtigo = "PAR"
        ElseIf TotEncArtigos <> 0 And QtdRecArtigos >= TotEncArtigos Then
            ' Reaching the ordered total can hide a short item, so each unflagged item is checked
            ' again. Example: A ordered 6, received 8 and B ordered 4, received 2 give totals of
            ' 10 and 10, so REC. B is short and not final, however, so the status becomes PAR.
            StaItemArtigo = "REC"
            'Não deu como fim de entrega, logo o estado tem de ficar parcialmente recebida
            For Each EArt As EncomendaArtigos In EncArtigos
                If EArt.QtdEncomenda <> 0 And EArt.QtdRecedida < EArt.QtdEncomenda And Not EArt.RemFinal Then
                    StaItemArtigo = "PAR"
                End If
            Next
        End If

        '-----------------------------------------------------------------------------------------------
        'Determina a lista de artigos relativos ao fornecedor da conclusão
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT ItmEncSrv, TotVlrEnc " &
              "FROM ReqEncItemConsul " &
              "WHERE UltRqcEnc = " & CodIntEncomenda & " AND " &
              "CodForNcd = '" & Fnc.FixString(CodFornecedor) & "' AND " &
              "CodTipReg = 'O'"
        ' 'O' quote lines of the same chosen supplier; only the item number and the quoted total
        ' are needed.
        Using DS As DataSet = Fnc.BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        If Not DR.IsNull("ItmEncSrv") Then
                            EncOutros.Add(
                                New EncomendaOutros With {.ItmEncSrv = DR.Item("ItmEncSrv"),
                                                          .TotEncomenda = If(Not DR.IsNull("TotVlrEnc"), DR.Item("TotVlrEnc"), 0),
                                                          .TotRecebido = 0})
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using

        '-----------------------------------------------------------------------------------------------
        'Obter os valores para os itens de compra e actualizar a tabela
        '-----------------------------------------------------------------------------------------------
        For Each EncOT As EncomendaOutros In EncOutros
            '
            'Determinar os valores relativos aos outros
            '
            Sql = "SELECT ValAptReg FROM Cadap " &
                  "WHERE UltRqcEnc = " & CodIntEncomenda & " AND " &
                  "CodTipReg = 'O' AND " &
                  "CodAptReg = '" & Fnc.FixString(CInt(EncOT.ItmEncSrv).ToString("00")) & "'"
            ' Cadap links 'O' records through CodAptReg, which is the item number formatted with
            ' two digits; for example, 7 becomes "07". Values here are summed without the rate
            ' conversion used for articles.
            Using DS As DataSet = Fnc.BDSelect(Sql)
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each DR As DataRow In DS.Tables(0).Rows
                            If Not DR.IsNull("ValAptReg") Then
                                EncOT.TotRecebido += CDbl(DR.Item("ValAptReg"))
                            End If
                            EncOT.RegRecebido = True
                        Next
                    Catch ex As Exception
                    End Try
                End If
                DS.Clear()
            End Using

            'Actualizar valores
            PrmsOutro(0).Campo = "TotVlrRec" : PrmsOutro(0).Tipo = DbType.Double : PrmsOutro(0).Valor = If(EncOT.RegRecebido, EncOT.TotRecebido, "")
            ' Holds the received value or, with no Cadap row, an empty string; the same value is
            ' then copied to the linked request item.
            PrmsOutro(1).Campo = "CodUpdFun" : PrmsOutro(1).Tipo = DbType.String : PrmsOutro(1).Valor = CodFuncionario
            PrmsOutro(2).Campo = "DatUpdFun" : PrmsOutro(2).Tipo = DbType.DateTime : PrmsOutro(2).Valor = Now
            Sql = "UltRqcEnc = " & CodIntEncomenda & " AND " &
                  "CodForNcd = '" & Fnc.FixString(CodFornecedor) & "' AND " &
                  "CodTipReg = 'O' AND " &
                  "ItmEncSrv = " & EncOT.ItmEncSrv
            ' The request updates and the counters below run only when the quote line update
            ' succeeds.
            If Fnc.BDActualizar("ReqEncItemConsul", PrmsOutro, Sql) Then

                'Actualizar a tabela ItReqCompra
                PrmsCompra(0).Campo = "TotVlrRec" : PrmsCompra(0).Tipo = DbType.Double : PrmsCompra(0).Valor = If(EncOT.RegRecebido, EncOT.TotRecebido, "")
                ' Only the first ReqEncCompra link of the 'O' item is used, whereas articles
                ' process every link.
                Sql = "SELECT UltReqCmp, ItmCmpSrv " &
                      "FROM ReqEncCompra " &
                      "WHERE UltRqcEnc = " & CodIntEncomenda & " AND ItmEncSrv = " & CInt(EncOT.ItmEncSrv)
                Using DS As DataSet = Fnc.BDSelect(Sql)
                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            With DS.Tables(0).Rows(0)
                                ' Needs a request number other than −1 and a request item number.
                                ' The request item is matched by CodTipReg 'O' and by ItmEncSrv
                                ' equal to the link's ItmCmpSrv.
                                If Not .IsNull("UltReqCmp") AndAlso CInt(.Item("UltReqCmp")) <> -1 AndAlso Not .IsNull("ItmCmpSrv") Then
                                    If Fnc.BDActualizar("ItReqCompra", PrmsCompra, "UltReqCmp = " & CInt(.Item("UltReqCmp")) & " AND " &
                                                        "CodTipReg = 'O' AND " &
                                                        "ItmEncSrv = " & CInt(.Item("ItmCmpSrv"))) Then
                                        'Tentar actualizar o pedido de compra
                                        ActualizarRecepcaoPedidoCompra(.Item("UltReqCmp"))
                                    End If
                                End If
                            End With
                        Catch ex As Exception
                        End Try
                    End If
                    DS.Clear()
                End Using

                '-----------------------------------------------------------------------------------------------
                'Contabilizar a quantidade encomenda e recebida, e verificar se o item foi dado como fim
                '-----------------------------------------------------------------------------------------------
                TotEncPropostas += 1
                ' 'O' lines are counted, not weighed: a line with any Cadap row counts as received
                ' whatever its value.
                If EncOT.RegRecebido Then
                    QtdRecPropostas += 1
                End If
            End If
        Next

        '-----------------------------------------------------------------------------------------------
        'Definir o estado da entrega
        '-----------------------------------------------------------------------------------------------
        If TotEncPropostas <> 0 And QtdRecPropostas = 0 Then
            ' Example: 1 of 3 lines received gives PAR, 3 of 3 gives REC and 0 of 3 gives EMI.
            ' With no 'O' lines the status keeps EMI.
            StaItemOutro = "EMI"
        ElseIf TotEncPropostas <> 0 And QtdRecPropostas <> TotEncPropostas Then
            StaItemOutro = "PAR"
        ElseIf TotEncPropostas <> 0 And QtdRecPropostas = TotEncPropostas Then
            StaItemOutro = "REC"
        End If

        'Definir o estado global da encomenda com base no estado de todos os fornecedores
        If EncArtigos.Count <> 0 And EncOutros.Count <> 0 Then
            ' When both kinds are present, the order is EMI only if both are EMI and REC only if
            ' both are REC; every other pairing gives PAR.
            If StaItemArtigo = "EMI" And StaItemOutro = "EMI" Then
                StaReqEnc = "EMI"
            ElseIf StaItemArtigo = "EMI" And StaItemOutro = "PAR" Then
                StaReqEnc = "PAR"
            ElseIf StaItemArtigo = "EMI" And StaItemOutro = "REC" Then
                StaReqEnc = "PAR"
            ElseIf StaItemArtigo = "PAR" And StaItemOutro = "EMI" Then
                StaReqEnc = "PAR"
            ElseIf StaItemArtigo = "PAR" And StaItemOutro = "PAR" Then
                StaReqEnc = "PAR"
            ElseIf StaItemArtigo = "PAR" And StaItemOutro = "REC" Then
                StaReqEnc = "PAR"
            ElseIf StaItemArtigo = "REC" And StaItemOutro = "EMI" Then
                StaReqEnc = "PAR"
            ElseIf StaItemArtigo = "REC" And StaItemOutro = "PAR" Then
                StaReqEnc = "PAR"
            ElseIf StaItemArtigo = "REC" And StaItemOutro = "REC" Then
                StaReqEnc = "REC"
            End If
        ElseIf EncArtigos.Count <> 0 And EncOutros.Count = 0 Then
            ' When only one kind of line is present, its status is used as it stands; with neither
            ' kind the order stays EMI.
            StaReqEnc = StaItemArtigo
        ElseIf EncArtigos.Count = 0 And EncOutros.Count <> 0 Then
            StaReqEnc = StaItemOutro
        Else
            StaReqEnc = "EMI"
        End If

        PrmsEncomenda(0).Campo = "StaRqcEnc" : PrmsEncomenda(0).Tipo = DbType.String : PrmsEncomenda(0).Valor = StaReqEnc
        PrmsEncomenda(1).Campo = "CodUpdFun" : PrmsEncomenda(1).Tipo = DbType.String : PrmsEncomenda(1).Valor = CodFuncionario
        PrmsEncomenda(2).Campo = "DatUpdFun" : PrmsEncomenda(2).Tipo = DbType.DateTime : PrmsEncomenda(2).Valor = Now
        ' Status, user and time are written to the order header in one update, and the result of
        ' that update is not examined.
        Fnc.BDActualizar("ReqEnc", PrmsEncomenda, "UltRqcEnc = " & CodIntEncomenda)

    End Sub

    ''' <summary>
    ''' Método que actualiza a recepção dos pedidos de compra
    ''' </summary>
    ''' <param name="CodIntPedido">Código interno da requisição de compra</param>
    ''' <remarks></remarks>
    Public Function ActualizarRecepcaoPedidoCompra(ByVal CodIntPedido As Integer) As String

#Region "Variáveis"

        ' Recomputes one purchase request from its lines and its order links. It rewrites each
        ' article line's QtdArtPed from the linked order quantities and derives article and
        ' other-line delivery statuses. It maps these to a request status of "T", "E" or "A",
        ' depending also on whether any order is linked. It stores that status with a closing date
        ' and returns it.
        Dim TotRegArtigos As Integer = 0
        Dim Sql As String = String.Empty
        ' Nothing for a Date is Date.MinValue, so the null fallback below and the Nothing
        ' comparisons at the end treat a missing DatConClu the same way.
        Dim DtaFecPedCompra As Date = Nothing
        Dim TotEncomendas As Integer = 0
        Dim StaItemArtigos As String = "EMI"
        Dim StaItemPropostas As String = "EMI"
        ' Stays empty if the request row is missing. The status logic below overwrites it, except
        ' when no order is linked and the request has no lines; then the stored value is written
        ' back unchanged.
        Dim StaRequisicao As String = String.Empty
        Dim Fnc As New Functions With {.Produto = Produto}
        Dim TotRegPropostas As Integer = 0
        Dim PrmsPCabecalho(1) As Functions.Param
        Dim PrmsPLinha(0) As Functions.Param
        Dim TotArtigos As Double = 0
        Dim TotRecArtigos As Double = 0
        Dim TotPropostas As Double = 0
        Dim TotRecPropostas As Double = 0
        Dim RemFinal As Boolean = False

#End Region

        '-----------------------------------------------------------------------------------------------
        'Obter a data de fim do pedido de compra
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT StaPedTrb, DatConClu " &
              "FROM ReqCompra " &
              "WHERE UltReqCmp = " & CodIntPedido
        Using DS As DataSet = Fnc.BDSelect(Sql)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    With DS.Tables(0).Rows(0)
                        StaRequisicao = If(Not .IsNull("StaPedTrb"), .Item("StaPedTrb"), "")
                        DtaFecPedCompra = If(Not .IsNull("DatConClu"), .Item("DatConClu"), Date.MinValue)
                    End With
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using

        '-----------------------------------------------------------------------------------------------
        'Passo 1
        '   - Limpar o campo QtdArtPed para a requisição de compra
        '-----------------------------------------------------------------------------------------------
        PrmsPLinha(0).Campo = "QtdArtPed" : PrmsPLinha(0).Tipo = DbType.Double : PrmsPLinha(0).Valor = ""
        ' Step 1 clears QtdArtPed on every article line, so a line no longer linked to any order
        ' ends up empty instead of keeping an old total.
        Fnc.BDActualizar("ItReqCompra", PrmsPLinha, "UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M'")

        '-----------------------------------------------------------------------------------------------
        'Passo 2
        '   - Determinar as quantidades encomendadas e na encomenda
        '   - Limpar as quantidades caso não haja informação sobre o pedido
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT ItmCmpArt, SUM(QtdArtEnc) AS Total " &
              "FROM ReqEncCompra " &
              "WHERE NOT ItmEncArt IS NULL AND UltReqCmp = " & CodIntPedido & " " &
              "GROUP BY UltReqCmp, ItmCmpArt"
        ' Sums linked quantities per request item. UltReqCmp is fixed by the WHERE, so the
        ' grouping gives one row per ItmCmpArt; for example, two orders linking 6 and 4 to request
        ' item 2 write 10.
        Using DS As DataSet = Fnc.BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        If Not DR.IsNull("ItmCmpArt") Then
                            ' A zero sum is stored as an empty string, the same as an unlinked
                            ' line.
                            PrmsPLinha(0).Valor = If(DR.Item("Total") <> 0, DR.Item("Total"), "")
                            Fnc.BDActualizar("ItReqCompra", PrmsPLinha, "UltReqCmp = " & CodIntPedido & " AND ItmEncArt = " & DR.Item("ItmCmpArt"))
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using

        '-----------------------------------------------------------------------------------------------
        'Passo 3
        '   - Determinar do pedido de compra a quantidade requerida, encomendada e recebida
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT QtdArtEnc, QtdArtRec, FlgArtFim " &
              "FROM ItReqCompra " &
              "WHERE UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M'"
        ' Step 3 reads each article line's quantity, received quantity and final flag; the same
        ' rows are reused for the recheck in Step 4.
        Using DS As DataSet = Fnc.BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                Try
                    TotRegArtigos = DS.Tables(0).Rows.Count
                    For Each DR As DataRow In DS.Tables(0).Rows
                        ' A line flagged FlgArtFim counts its full QtdArtEnc as received and its
                        ' own QtdArtRec is ignored; otherwise QtdArtRec is added. Example: lines
                        ' (10, received 4, not final) and (5, received 2, final) give TotArtigos
                        ' 15 and TotRecArtigos 9, hence PAR.
                        RemFinal = If(Not DR.IsNull("FlgArtFim"), DR.Item("FlgArtFim"), False)
                        If Not DR.IsNull("QtdArtEnc") Then
                            TotArtigos += CDbl(DR.Item("QtdArtEnc"))
                            If RemFinal Then
                                TotRecArtigos += CDbl(DR.Item("QtdArtEnc"))
                            End If
                        End If
                        If Not DR.IsNull("QtdArtRec") And Not RemFinal Then
                            TotRecArtigos += CDbl(DR.Item("QtdArtRec"))
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If

            '-----------------------------------------------------------------------------------------------
            'Passo 4
            '   - Definir o estado da entrega relativamente aos artigos
            '-----------------------------------------------------------------------------------------------
            If TotArtigos <> 0 And TotRecArtigos = 0 Then
                StaItemArtigos = "EMI"
            ElseIf TotArtigos <> 0 And TotRecArtigos < TotArtigos Then
                StaItemArtigos = "PAR"
            ElseIf TotArtigos <> 0 And TotRecArtigos >= TotArtigos Then
                ' Same per-line recheck as for orders: any unflagged line with a non-zero quantity
                ' and less received turns REC into PAR. Lines with a null QtdArtRec are not
                ' checked here.
                StaItemArtigos = "REC"
                'Não deu como fim de entrega, logo o estado tem de ficar parcialmente recebida 
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each DRItem As DataRow In DS.Tables(0).Rows
                            RemFinal = If(Not DRItem.IsNull("FlgArtFim"), DRItem.Item("FlgArtFim"), False)
                            If Not RemFinal Then
                                If Not DRItem.IsNull("QtdArtEnc") And Not DRItem.IsNull("QtdArtRec") Then
                                    If CDbl(DRItem.Item("QtdArtEnc")) <> 0 And CDbl(DRItem.Item("QtdArtRec")) < CDbl(DRItem.Item("QtdArtEnc")) Then
                                        StaItemArtigos = "PAR"
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
            End If
            DS.Clear()
        End Using

        '-----------------------------------------------------------------------------------------------
        'Passo 5
        '   - Determinar o estado das propostas de pedido de compra. Nota: os preçários são ignorados
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT TotVlrRec " &
              "FROM ItReqCompra " &
              "WHERE UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'O'"
        Using DS As DataSet = Fnc.BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                Try
                    ' An 'O' line counts as received when TotVlrRec is not null, which is what
                    ' ActualizarRecepcaoEncomenda writes once a Cadap record exists. The value
                    ' itself is ignored.
                    TotRegPropostas = DS.Tables(0).Rows.Count
                    For Each DR As DataRow In DS.Tables(0).Rows
                        TotPropostas += 1
                        If Not DR.IsNull("TotVlrRec") Then
                            TotRecPropostas += 1
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using

        '-----------------------------------------------------------------------------------------------
        'Definir o estado da entrega
        '-----------------------------------------------------------------------------------------------
        If TotPropostas <> 0 And TotRecPropostas = 0 Then
            ' Same thresholds as for orders: none received gives EMI, some gives PAR and all gives
            ' REC. With no 'O' lines the status keeps EMI.
            StaItemPropostas = "EMI"
        ElseIf TotPropostas <> 0 And TotRecPropostas <> TotPropostas Then
            StaItemPropostas = "PAR"
        ElseIf TotPropostas <> 0 And TotRecPropostas = TotPropostas Then
            StaItemPropostas = "REC"
        End If

        'Determinar quantas encomendas estão associadas ao pedido de compra
        Sql = "SELECT DISTINCT(UltRqcEnc) " &
              "FROM ReqEncCompra " &
              "WHERE UltReqCmp = " & CodIntPedido
        ' Counts the distinct orders linked to the request, which decides which of the two status
        ' tables below applies.
        Using DS As DataSet = Fnc.BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                TotEncomendas = DS.Tables(0).Rows.Count
            End If
            DS.Clear()
        End Using

        'Determinar o estado do pedido de compra com base totalmente no estado do artigo e/ou proposta
        If TotEncomendas <> 0 Then
            ' With linked orders, the request is "T" only when every kind of line present is REC,
            ' and "E" otherwise. A request with no lines also gets "E".
            If TotRegArtigos <> 0 And TotRegPropostas <> 0 Then
                If StaItemArtigos = "REC" And StaItemPropostas = "REC" Then
                    StaRequisicao = "T"
                Else
                    StaRequisicao = "E"
                End If
            ElseIf TotRegArtigos <> 0 And TotRegPropostas = 0 Then
                If StaItemArtigos = "REC" Then
                    StaRequisicao = "T"
                Else
                    StaRequisicao = "E"
                End If
            ElseIf TotRegArtigos = 0 And TotRegPropostas <> 0 Then
                If StaItemPropostas = "REC" Then
                    StaRequisicao = "T"
                Else
                    StaRequisicao = "E"
                End If
            Else
                StaRequisicao = "E"
            End If
        Else
            ' Without linked orders, the rules depend on the kinds of line present. With articles
            ' alone, REC maps to "T", PAR to "E" and EMI to "A". With both kinds, only the article
            ' status matters: PAR or REC gives "E" and EMI gives "A". With other lines alone the
            ' result is always "A".
            If TotRegArtigos <> 0 And TotRegPropostas <> 0 Then
                If StaItemArtigos = "REC" Or StaItemArtigos = "PAR" Then
                    StaRequisicao = "E"
                Else
                    StaRequisicao = "A"
                End If
            ElseIf TotRegArtigos <> 0 And TotRegPropostas = 0 Then
                If StaItemArtigos = "REC" Then
                    StaRequisicao = "T"
                ElseIf StaItemArtigos = "PAR" Then
                    StaRequisicao = "E"
                Else
                    StaRequisicao = "A"
                End If
            ElseIf TotRegArtigos = 0 And TotRegPropostas <> 0 Then
                StaRequisicao = "A"
            End If
        End If

        'Retornar o valor
        PrmsPCabecalho(0).Campo = "StaPedTrb" : PrmsPCabecalho(0).Tipo = DbType.String : PrmsPCabecalho(0).Valor = StaRequisicao
        PrmsPCabecalho(1).Campo = "DatConClu" : PrmsPCabecalho(1).Tipo = DbType.DateTime
        ' The closing date is set to now the first time the status is "T", and an existing date is
        ' kept whatever the new status. Otherwise an empty string is passed. A request reaching
        ' "T" again on a later call keeps its first date.
        If StaRequisicao = "T" And DtaFecPedCompra = Nothing Then
            PrmsPCabecalho(1).Valor = Now
        ElseIf DtaFecPedCompra <> Nothing Then
            PrmsPCabecalho(1).Valor = DtaFecPedCompra
        Else
            PrmsPCabecalho(1).Valor = ""
        End If
        ' Status and date are written in one update keyed by the request number.
        Fnc.BDActualizar("ReqCompra", PrmsPCabecalho, "UltReqCmp = " & CodIntPedido)

        'Retorno
        Return StaRequisicao

    End Function

    ''' <summary>
    ''' Método que actualiza o valor de custo e a proposta da encomenda
    ''' </summary>
    ''' <param name="CodIntEncomenda">Determina o código interno da encomenda</param>
    ''' <remarks></remarks>
    Private Sub ActualizarValoresEncomenda(ByVal CodIntEncomenda As Integer, ByVal CodFuncionario As String)

#Region "Variáveis"

        ' Recomputes the order header values. Article and other totals are taken from a
        ' ReqEncConsultas row, and the extra cost lines in ReqEncCustos are rewritten against that
        ' base. The header's VlrTotArt, VlrTotSrv, VlrTotCst and VlrTotEnc are then written. It
        ' runs at the end of ActualizarItemsEncomendados, after the supplier totals have been
        ' stored.
        Dim Sql As String = String.Empty
        Dim Fnc As New Functions With {.Produto = Produto}
        Dim PrmsCusto(1) As Functions.Param
        Dim PrmsEncomenda(5) As Functions.Param
        ' Set only once a ReqEncConsultas row has been read; without one, neither the cost lines
        ' nor the header are changed.
        Dim Flg As Boolean = False
        Dim TotArtigo As Double = 0
        Dim TotOutros As Double = 0
        Dim TotCusto As Double = 0
        Dim TotGeral As Double = 0

#End Region

        'Determinar os totais de artigo e outros
        Sql = "SELECT ReqEncConsultas.VlrTotArt, ReqEncConsultas.VlrTotSrv " &
              "FROM (ReqEncConsultas LEFT JOIN ReqEnc ON ReqEncConsultas.UltRqcEnc = ReqEnc.UltRqcEnc " &
              "AND ReqEncConsultas.CodForNcd = ReqEnc.CodForNcd) " &
              "WHERE ReqEncConsultas.UltRqcEnc = " & CodIntEncomenda
        ' Only the first returned row supplies TotArtigo and TotOutros; null columns leave them at
        ' 0.
        Using DS As DataSet = Fnc.BDSelect(Sql)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If Not DS.Tables(0).Rows(0).IsNull("VlrTotArt") Then
                        TotArtigo = DS.Tables(0).Rows(0).Item("VlrTotArt")
                    End If
                    If Not DS.Tables(0).Rows(0).IsNull("VlrTotSrv") Then
                        TotOutros = DS.Tables(0).Rows(0).Item("VlrTotSrv")
                    End If
                    Flg = True
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using
        ' Base for the cost lines: articles plus others, before any extra cost is added.
        TotGeral = TotArtigo + TotOutros

        If Flg Then
            'Determinar se foram acrescentados custos
            Sql = "SELECT ItmRqcCst, VlrRqcCst, PctRqcCst, FlgRqcCst " &
                      "FROM ReqEncCustos " &
                      "WHERE UltRqcEnc = " & CodIntEncomenda
            Using DS As DataSet = Fnc.BDSelect(Sql)
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each DR As DataRow In DS.Tables(0).Rows
                            ' Cost lines missing any of the four values are left untouched, but
                            ' still count in the sum taken below.
                            If Not DR.IsNull("ItmRqcCst") AndAlso Not DR.IsNull("VlrRqcCst") AndAlso Not DR.IsNull("PctRqcCst") AndAlso Not DR.IsNull("FlgRqcCst") Then
                                ' FlgRqcCst True marks a fixed amount whose percentage is
                                ' recomputed from the base; False marks a percentage whose amount
                                ' is recomputed. Example with base 1000: a fixed 50 gets PctRqcCst
                                ' (1050 / 1000 − 1) × 100 = 5, and a 5% line gets VlrRqcCst 1000 ×
                                ' 0.05 = 50.
                                If DR.Item("FlgRqcCst") Then
                                    'Valor a adicionar ao custo 
                                    PrmsCusto(0).Campo = "VlrRqcCst" : PrmsCusto(0).Tipo = DbType.Double : PrmsCusto(0).Valor = DR.Item("VlrRqcCst")
                                    'Actualiza a percentagem a adicionar. Como o valor em percentagem é sempre calculado com base no valor do total, 
                                    'sem considerar o custo, podemos obter o seu valor anterior ao cálculo da percentagem
                                    If TotGeral <> 0 Then
                                        PrmsCusto(1).Campo = "PctRqcCst" : PrmsCusto(1).Tipo = DbType.Double : PrmsCusto(1).Valor = (((TotGeral + CDbl(DR.Item("VlrRqcCst"))) / TotGeral) - 1) * 100
                                    Else
                                        ' A zero base would make the division fail, so the
                                        ' percentage is set to 0 instead.
                                        PrmsCusto(1).Campo = "PctRqcCst" : PrmsCusto(1).Tipo = DbType.Double : PrmsCusto(1).Valor = 0
                                    End If
                                Else
                                    'Actualizar o valor do custo
                                    PrmsCusto(0).Campo = "VlrRqcCst" : PrmsCusto(0).Tipo = DbType.Double : PrmsCusto(0).Valor = TotGeral * (CDbl(DR.Item("PctRqcCst")) / 100)
                                    'Ao custos em percentagem, o valor em percentagem, mantém-se independentemente do total
                                    PrmsCusto(1).Campo = "PctRqcCst" : PrmsCusto(1).Tipo = DbType.Double : PrmsCusto(1).Valor = DR.Item("PctRqcCst")
                                End If
                                'Actulização do custo
                                Fnc.BDActualizar("ReqEncCustos", PrmsCusto, "UltRqcEnc = " & CodIntEncomenda & " AND " & "ItmRqcCst = " & CInt(DR.Item("ItmRqcCst")))
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                DS.Clear()
            End Using

            'Determina o total
            Sql = "SELECT SUM(VlrRqcCst) As Total FROM ReqEncCustos WHERE UltRqcEnc = " & CodIntEncomenda
            ' The cost total is summed from the table after the rewrites, so it reflects the
            ' amounts just stored, including untouched lines.
            Using DS As DataSet = Fnc.BDSelect(Sql)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not DS.Tables(0).Rows(0).IsNull("Total") Then
                            TotCusto = DS.Tables(0).Rows(0).Item("Total")
                        End If
                    Catch ex As Exception
                    End Try
                End If
                DS.Clear()
            End Using

            'Proposta: total geral
            TotGeral += TotCusto

            'Valores para a actualização
            PrmsEncomenda(0).Campo = "VlrTotArt" : PrmsEncomenda(0).Tipo = DbType.Double : PrmsEncomenda(0).Valor = TotArtigo
            ' TotGeral now includes TotCusto. For example, articles 800, others 200 and costs 50
            ' give VlrTotEnc 1050.
            PrmsEncomenda(1).Campo = "VlrTotSrv" : PrmsEncomenda(1).Tipo = DbType.Double : PrmsEncomenda(1).Valor = TotOutros
            PrmsEncomenda(2).Campo = "VlrTotCst" : PrmsEncomenda(2).Tipo = DbType.Double : PrmsEncomenda(2).Valor = TotCusto
            PrmsEncomenda(3).Campo = "VlrTotEnc" : PrmsEncomenda(3).Tipo = DbType.Double : PrmsEncomenda(3).Valor = TotGeral
            PrmsEncomenda(4).Campo = "CodUpdFun" : PrmsEncomenda(4).Tipo = DbType.String : PrmsEncomenda(4).Valor = CodFuncionario
            PrmsEncomenda(5).Campo = "DatUpdFun" : PrmsEncomenda(5).Tipo = DbType.DateTime : PrmsEncomenda(5).Valor = Now
            Fnc.BDActualizar("ReqEnc", PrmsEncomenda, "UltRqcEnc = " & CodIntEncomenda)
        End If

    End Sub

    ''' <summary>
    ''' Método que calcula o custo para o artigo e fornecedor
    ''' </summary>
    ''' <param name="CodArtigo">Código do artigo</param>
    ''' <param name="CodFornecedor">Código do fornecedor</param>
    ''' <remarks></remarks>
    Public Function CalcularCustoArtigo(ByVal CodArtigo As String, ByVal CodFornecedor As String) As Double

#Region "Variáveis"

        ' Returns the last cost recorded in Art_Fcd for an article, preferring the given supplier.
        ' It first takes the most recent row for the article and supplier by UltCmpArt, then the
        ' most recent row for the article with any supplier. It returns Double.MinValue when
        ' neither finds a value, and callers then use the master average cost.
        Dim Sql As String
        Dim CstArtigo As Double = 0
        Dim Fnc As New Functions With {.Produto = Produto}
        ' Records that a cost was found, because 0 is a valid cost and cannot mark the "not found"
        ' case.
        Dim Flg As Boolean = False

#End Region

        '-----------------------------------------------------------------------------------------------
        'Passo 1: procurar um custo para o artigo e fornecedor
        '-----------------------------------------------------------------------------------------------
        If Not String.IsNullOrEmpty(CodArtigo) And Not String.IsNullOrEmpty(CodFornecedor) Then
            ' Skipped when either code is null or empty; TOP 1 with ORDER BY UltCmpArt DESC takes
            ' the row with the latest UltCmpArt.
            Sql = "SELECT TOP 1 UltCstArt " &
                          "FROM Art_Fcd " &
                          "WHERE CodArtigo = '" & Fnc.FixString(CodArtigo) & "' AND CodForNcd = '" & Fnc.FixString(CodFornecedor) & "' " &
                          "ORDER BY UltCmpArt DESC"
            Using DS As DataSet = Fnc.BDSelect(Sql)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not DS.Tables(0).Rows(0).IsNull("UltCstArt") Then
                            CstArtigo = DS.Tables(0).Rows(0).Item("UltCstArt")
                            Flg = True
                        End If
                    Catch ex As Exception
                    End Try
                End If
                DS.Clear()
            End Using
        End If


        '-----------------------------------------------------------------------------------------------
        'Passo 2: procurar um custo para o artigo
        '-----------------------------------------------------------------------------------------------
        If Not Flg And String.IsNullOrEmpty(CodArtigo) = False Then
            ' Fallback over all suppliers. Here a row with a null UltCmpArt is not accepted, while
            ' step 1 accepts one.
            Sql = "SELECT TOP 1 UltCstArt, UltCmpArt " &
                      "FROM Art_Fcd " &
                      "WHERE CodArtigo = '" & Fnc.FixString(CodArtigo) & "' " &
                      "ORDER BY UltCmpArt DESC"
            Using DS As DataSet = Fnc.BDSelect(Sql)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not DS.Tables(0).Rows(0).IsNull("UltCmpArt") AndAlso Not DS.Tables(0).Rows(0).IsNull("UltCstArt") Then
                            CstArtigo = DS.Tables(0).Rows(0).Item("UltCstArt")
                            Flg = True
                        End If
                    Catch ex As Exception
                    End Try
                End If
                DS.Clear()
            End Using
        End If
        If Not Flg Then
            ' No cost in either step, including the case of an empty article code.
            Return Double.MinValue
        Else
            Return CstArtigo
        End If

    End Function

    ''' <summary>
    ''' Método que copia os items adicionados à requisição de compras para a requisição de encomendas
    ''' </summary>
    ''' <param name="CodIntEncomenda">Determina o código interno da encomenda</param>
    ''' <param name="CodIntPedido">Determina o código interno do pedido de compra</param>
    ''' <param name="CodFuncionario">Código de funcionário que está a solicitar prodeder à actualização</param>
    ''' <remarks></remarks>
    Public Sub IncluirItemsEncomendados(ByVal CodIntEncomenda As Integer, ByVal CodIntPedido As Integer, ByVal CodFuncionario As String)

#Region "Variáveis"

        ' Copies the lines of a purchase request into an order. It registers any supplier named on
        ' the request lines as a consulted supplier, appends new 'M' and 'O' items to ReqEncItem,
        ' and creates a quote row per consulted supplier for each item. It also links each item
        ' back to its request line in ReqEncCompra and finally recomputes supplier totals in
        ' ReqEncConsultas. Article lines bring only QtdArtEnc minus the QtdArtPed already
        ' recorded.
        Dim Sql As String = String.Empty
        ' Carries the last looked-up cost between loop iterations; Double.MinValue is the "no cost
        ' found" value of CalcularCustoArtigo.
        Dim CstArtigo As Double = Double.MinValue
        Dim LstFornecedores As New List(Of EncFornecedor)
        Dim Fnc As New Functions With {.Produto = Produto}
        ' Next item numbers for articles and others, seeded from the order's current maximum in
        ' ReqEncItem and increased once per line processed.
        Dim NrAItemsEnc As Integer = 0
        Dim NrOItemsEnc As Integer = 0
        Dim TaxaIVA As Double = 0
        Dim Prp As New Properties With {.Produto = Produto}
        Dim QtdArtigoEnc As Double = 0

#End Region

        '-----------------------------------------------------------------------------------------------
        'Ir buscar a taxa de IVA
        '-----------------------------------------------------------------------------------------------
        TaxaIVA = Prp.TaxaIVA

        '-----------------------------------------------------------------------------------------------
        'Vamos obter os fornecedores para efeito de consultas
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT CodForNcd " &
              "FROM ReqEncConsultas " &
              "WHERE UltRqcEnc = " & CodIntEncomenda
        ' Suppliers already consulted for the order; rows with a null or empty code are ignored.
        Using DSForncedores As DataSet = Fnc.BDSelect(Sql)
            If DSForncedores.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In DSForncedores.Tables(0).Rows
                        If Not DR.IsNull("CodForNcd") AndAlso DR.Item("CodForNcd") <> "" Then
                            LstFornecedores.Add(New EncFornecedor With {.CodFornecedor = DR.Item("CodForNcd")})
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DSForncedores.Clear()
        End Using

        '-----------------------------------------------------------------------------------------------
        'Vamos pegar todas as informações dos itens do artigo e outros
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT CodForNcd " &
              "FROM ItReqCompra " &
              "WHERE UltReqCmp = " & CodIntPedido & " AND (CodTipReg = 'M' OR CodTipReg = 'O') AND " &
              "(CodForNcd IS NOT NULL AND CodForNcd <> '') " &
              "GROUP BY CodForNcd"
        ' Distinct suppliers named on the article or other lines of the request.
        Using DS As DataSet = Fnc.BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                Try
                    'Processar os itens do tipo ARTIGOS
                    For Each DR As DataRow In DS.Tables(0).Rows
                        ' A supplier not yet consulted gets a ReqEncConsultas row with FlgConsul
                        ' False and zero totals. It joins the list only if that insert succeeds,
                        ' and then receives quote rows for every new item below.
                        If Not DR.IsNull("CodForNcd") AndAlso DR.Item("CodForNcd") <> "" AndAlso LstFornecedores.FirstOrDefault(Function(X) X.CodFornecedor = DR.Item("CodForNcd")) Is Nothing Then
                            Dim PrmsOutros(5) As Functions.Param
                            PrmsOutros(0).Campo = "UltRqcEnc" : PrmsOutros(0).Tipo = DbType.Double : PrmsOutros(0).Valor = CodIntEncomenda
                            PrmsOutros(1).Campo = "CodForNcd" : PrmsOutros(1).Tipo = DbType.String : PrmsOutros(1).Valor = DR.Item("CodForNcd")
                            PrmsOutros(2).Campo = "FlgConsul" : PrmsOutros(2).Tipo = DbType.Boolean : PrmsOutros(2).Valor = False
                            PrmsOutros(3).Campo = "VlrTotArt" : PrmsOutros(3).Tipo = DbType.Double : PrmsOutros(3).Valor = 0
                            PrmsOutros(4).Campo = "VlrTotSrv" : PrmsOutros(4).Tipo = DbType.Double : PrmsOutros(4).Valor = 0
                            PrmsOutros(5).Campo = "VlrConsul" : PrmsOutros(5).Tipo = DbType.Double : PrmsOutros(5).Valor = 0
                            If Fnc.BDInserir("ReqEncConsultas", PrmsOutros) Then
                                LstFornecedores.Add(New EncFornecedor With {.CodFornecedor = DR.Item("CodForNcd")})
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using

        '-----------------------------------------------------------------------------------------------
        'Vamos pegar todas as informações dos itens do artigo
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT ItReqCompra.ItmEncArt, ItReqCompra.CodArtigo, ItReqCompra.QtdArtEnc, ItReqCompra.QtdArtPed, " &
              "ItReqCompra.CstArtigo, MestreArtigos.CstMedArt, " &
              "ItReqCompra.FlgArmaze, ItReqCompra.CodArmaze, ItReqCompra.CodOrdClb, ItReqCompra.CodObjeto, " &
              "ItReqCompra.CodSistem, ItReqCompra.FlgTipEnt, ItReqCompra.CodCenCst, ItReqCompra.CodCliNte, " &
              "ItReqCompra.CodConta_, ItReqCompra.CodForNcd, ItReqCompra.ObsItmPed " &
              "FROM (ItReqCompra LEFT JOIN MestreArtigos ON ItReqCompra.CodArtigo = MestreArtigos.CodArtigo) " &
              "WHERE ItReqCompra.UltReqCmp = " & CodIntPedido & " AND ItReqCompra.CodTipReg = 'M' " &
              "ORDER BY ItReqCompra.ItmEncArt"
        Using DS As DataSet = Fnc.BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows.Count <> 0 Then
                        ' Numbering continues after the highest article item already on the order:
                        ' with a maximum of 3, new items become 4, 5 and so on. With no items the
                        ' maximum is null, and numbering starts at 1.
                        Sql = "SELECT MAX(ItmEncArt) AS Total FROM ReqEncItem WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'M'"
                        Using DSItem As DataSet = Fnc.BDSelect(Sql)
                            If DSItem.Tables.Count <> 0 AndAlso DSItem.Tables(0).Rows.Count <> 0 Then
                                Try
                                    If Not DSItem.Tables(0).Rows(0).IsNull("Total") Then
                                        NrAItemsEnc = DSItem.Tables(0).Rows(0).Item("Total")
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                            DSItem.Clear()
                        End Using
                    End If

                    'Processar os itens do tipo ARTIGOS
                    For Each DR As DataRow In DS.Tables(0).Rows
                        ' Lines without an item number or article code are skipped and take no
                        ' item number.
                        If Not DR.IsNull("ItmEncArt") AndAlso Not DR.IsNull("CodArtigo") AndAlso DR.Item("CodArtigo") <> "" Then
                            'Determinar a quantidade adicionada na requisição de compras face à quantidade na requisição de encomendas
                            'Esta verificação foi realizada porque a requisição de compras pode em teoria ser carregada várias vezes para a requisição de encomendas
                            If Not DR.IsNull("QtdArtEnc") AndAlso Not DR.IsNull("QtdArtPed") AndAlso (CDbl(DR.Item("QtdArtEnc")) - CDbl(DR.Item("QtdArtPed"))) > 0 Then
                                ' Quantity still to bring over: QtdArtEnc 10 with QtdArtPed 6
                                ' gives 4, and a null QtdArtPed gives the full 10. A QtdArtPed of
                                ' 10 or more, or a null QtdArtEnc, gives 0, and the line is
                                ' skipped.
                                QtdArtigoEnc = CDbl(DR.Item("QtdArtEnc")) - CDbl(DR.Item("QtdArtPed"))
                            ElseIf Not DR.IsNull("QtdArtEnc") AndAlso DR.IsNull("QtdArtPed") Then
                                QtdArtigoEnc = DR.Item("QtdArtEnc")
                            Else
                                QtdArtigoEnc = 0
                            End If

                            'Processar a encomenda apenas se houver quantidade para encomendar
                            If QtdArtigoEnc <> 0 Then

                                ' The arrays are declared per line, so each insert starts from
                                ' empty parameters. The item number is raised before the insert,
                                ' so a failed insert still uses up a number.
                                Dim PrmsArtigo(15) As Functions.Param
                                Dim PrmsCompras(4) As Functions.Param

                                'Determinar o número de item para o artigo
                                NrAItemsEnc += 1

                                'Inserção nas tabelas ReqEncItem e ReqEncItemConsul
                                PrmsArtigo(0).Campo = "UltRqcEnc" : PrmsArtigo(0).Tipo = DbType.Double : PrmsArtigo(0).Valor = CodIntEncomenda
                                PrmsArtigo(1).Campo = "CodTipReg" : PrmsArtigo(1).Tipo = DbType.String : PrmsArtigo(1).Valor = "M"
                                PrmsArtigo(2).Campo = "ItmEncArt" : PrmsArtigo(2).Tipo = DbType.Double : PrmsArtigo(2).Valor = NrAItemsEnc
                                PrmsArtigo(3).Campo = "CodArtigo" : PrmsArtigo(3).Tipo = DbType.String : PrmsArtigo(3).Valor = DR.Item("CodArtigo")
                                PrmsArtigo(4).Campo = "QtdArtEnc" : PrmsArtigo(4).Tipo = DbType.Double : PrmsArtigo(4).Valor = QtdArtigoEnc
                                PrmsArtigo(5).Campo = "FlgArmaze" : PrmsArtigo(5).Tipo = DbType.Boolean : PrmsArtigo(5).Valor = If(Not DR.IsNull("FlgArmaze"), DR.Item("FlgArmaze"), False)
                                PrmsArtigo(6).Campo = "CodArmaze" : PrmsArtigo(6).Tipo = DbType.String : PrmsArtigo(6).Valor = If(Not DR.IsNull("CodArmaze"), DR.Item("CodArmaze"), "")
                                PrmsArtigo(7).Campo = "CodOrdClb" : PrmsArtigo(7).Tipo = DbType.String : PrmsArtigo(7).Valor = If(Not DR.IsNull("CodOrdClb"), DR.Item("CodOrdClb"), "")
                                PrmsArtigo(8).Campo = "CodObjeto" : PrmsArtigo(8).Tipo = DbType.String : PrmsArtigo(8).Valor = If(Not DR.IsNull("CodObjeto"), DR.Item("CodObjeto"), "")
                                PrmsArtigo(9).Campo = "CodSistem" : PrmsArtigo(9).Tipo = DbType.String : PrmsArtigo(9).Valor = If(Not DR.IsNull("CodSistem"), DR.Item("CodSistem"), "")
                                PrmsArtigo(10).Campo = "FlgTipEnt" : PrmsArtigo(10).Tipo = DbType.String : PrmsArtigo(10).Valor = If(Not DR.IsNull("FlgTipEnt"), DR.Item("FlgTipEnt"), "I")
                                PrmsArtigo(11).Campo = "CodCenCst" : PrmsArtigo(11).Tipo = DbType.String : PrmsArtigo(11).Valor = If(Not DR.IsNull("CodCenCst"), DR.Item("CodCenCst"), "")
                                PrmsArtigo(12).Campo = "CodCliNte" : PrmsArtigo(12).Tipo = DbType.String : PrmsArtigo(12).Valor = If(Not DR.IsNull("CodCliNte"), DR.Item("CodCliNte"), "")
                                PrmsArtigo(13).Campo = "CodConta_" : PrmsArtigo(13).Tipo = DbType.String : PrmsArtigo(13).Valor = If(Not DR.IsNull("CodConta_"), DR.Item("CodConta_"), "")
                                ' Items copied from a request are always flagged FlgReqCmp True.
                                PrmsArtigo(14).Campo = "FlgReqCmp" : PrmsArtigo(14).Tipo = DbType.Boolean : PrmsArtigo(14).Valor = True
                                PrmsArtigo(15).Campo = "ObsRqcItm" : PrmsArtigo(15).Tipo = DbType.String : PrmsArtigo(15).Valor = If(Not DR.IsNull("ObsItmPed"), DR.Item("ObsItmPed"), "")
                                ' Quote rows and the ReqEncCompra link are created only if the
                                ' item insert succeeded.
                                If Fnc.BDInserir("ReqEncItem", PrmsArtigo) Then

                                    ' Each consulted supplier, including any added above, gets a
                                    ' quote row for the new item.
                                    For Each Forn As EncFornecedor In LstFornecedores

                                        'O fornecedor da consulta é diferente do fornecedor da requisição de compras. Determinar o custo do artigo
                                        If DR.IsNull("CodForNcd") OrElse DR.Item("CodForNcd") <> Forn.CodFornecedor Then
                                            'Ir buscar o custo do artigo ao último fornecedor
                                            CstArtigo = CalcularCustoArtigo(DR.Item("CodArtigo"), If(Not DR.IsNull("CodForNcd"), DR.Item("CodForNcd"), ""))
                                            'Não foi encontrado o fornecedor ou artigo na tabela Art_Fcd. Utiliza-se o custo actual do artigo
                                            If CstArtigo = Double.MinValue Then
                                                ' For suppliers other than the request line's own,
                                                ' the cost is looked up with the request line's
                                                ' supplier, or with any supplier when the line has
                                                ' none. It falls back to CstMedArt, or 0 when the
                                                ' article is not in MestreArtigos.
                                                CstArtigo = If(Not DR.IsNull("CstMedArt"), DR.Item("CstMedArt"), 0)
                                            End If
                                        End If

                                        'SQL para os artigos
                                        Dim PrmsItemConsulta(25) As Functions.Param
                                        PrmsItemConsulta(0).Campo = "UltRqcEnc" : PrmsItemConsulta(0).Tipo = DbType.Double : PrmsItemConsulta(0).Valor = CodIntEncomenda
                                        PrmsItemConsulta(1).Campo = "CodForNcd" : PrmsItemConsulta(1).Tipo = DbType.String : PrmsItemConsulta(1).Valor = Forn.CodFornecedor
                                        PrmsItemConsulta(2).Campo = "CodTipReg" : PrmsItemConsulta(2).Tipo = DbType.String : PrmsItemConsulta(2).Valor = "M"
                                        PrmsItemConsulta(3).Campo = "ItmEncArt" : PrmsItemConsulta(3).Tipo = DbType.Double : PrmsItemConsulta(3).Valor = NrAItemsEnc
                                        PrmsItemConsulta(4).Campo = "CodArtigo" : PrmsItemConsulta(4).Tipo = DbType.String : PrmsItemConsulta(4).Valor = DR.Item("CodArtigo")
                                        PrmsItemConsulta(5).Campo = "QtdArtEnc" : PrmsItemConsulta(5).Tipo = DbType.Double : PrmsItemConsulta(5).Valor = If(Not DR.IsNull("QtdArtEnc"), DR.Item("QtdArtEnc"), 0)
                                        PrmsItemConsulta(6).Campo = "CstArtEnc" : PrmsItemConsulta(6).Tipo = DbType.Double
                                        ' The request line's own supplier gets the line's
                                        ' CstArtigo when present; every other supplier gets the
                                        ' looked-up cost.
                                        If Not DR.IsNull("CodForNcd") AndAlso Forn.CodFornecedor = DR.Item("CodForNcd") AndAlso Not DR.IsNull("CstArtigo") Then
                                            PrmsItemConsulta(6).Valor = DR.Item("CstArtigo")
                                        Else
                                            PrmsItemConsulta(6).Valor = CstArtigo
                                        End If
                                        PrmsItemConsulta(7).Campo = "SubVlrEnc" : PrmsItemConsulta(7).Tipo = DbType.Double
                                        If Not DR.IsNull("CodForNcd") AndAlso Forn.CodFornecedor = DR.Item("CodForNcd") AndAlso Not DR.IsNull("CstArtigo") Then
                                            ' Values use QtdArtigoEnc, the quantity not yet
                                            ' linked, with no discount. Example: 4 units at 2.5
                                            ' with TaxaIVA 23 give a subtotal and total of 10, VAT
                                            ' 2.3 and net 12.3.
                                            PrmsItemConsulta(7).Valor = QtdArtigoEnc * CDbl(DR.Item("CstArtigo"))
                                        Else
                                            PrmsItemConsulta(7).Valor = QtdArtigoEnc * CstArtigo
                                        End If
                                        PrmsItemConsulta(8).Campo = "DesVlrEnc" : PrmsItemConsulta(8).Tipo = DbType.Double : PrmsItemConsulta(8).Valor = 0
                                        PrmsItemConsulta(9).Campo = "TotVlrEnc" : PrmsItemConsulta(9).Tipo = DbType.Double
                                        If Not DR.IsNull("CodForNcd") AndAlso Forn.CodFornecedor = DR.Item("CodForNcd") AndAlso Not DR.IsNull("CstArtigo") Then
                                            PrmsItemConsulta(9).Valor = QtdArtigoEnc * CDbl(DR.Item("CstArtigo"))
                                        Else
                                            PrmsItemConsulta(9).Valor = QtdArtigoEnc * CstArtigo
                                        End If
                                        PrmsItemConsulta(10).Campo = "CodTaxIva" : PrmsItemConsulta(10).Tipo = DbType.Double : PrmsItemConsulta(10).Valor = TaxaIVA
                                        PrmsItemConsulta(11).Campo = "IvaVlrEnc" : PrmsItemConsulta(11).Tipo = DbType.Double
                                        If Not DR.IsNull("CodForNcd") AndAlso Forn.CodFornecedor = DR.Item("CodForNcd") AndAlso Not DR.IsNull("CstArtigo") Then
                                            PrmsItemConsulta(11).Valor = QtdArtigoEnc * CDbl(DR.Item("CstArtigo")) * (TaxaIVA / 100)
                                        Else
                                            PrmsItemConsulta(11).Valor = QtdArtigoEnc * CstArtigo * (TaxaIVA / 100)
                                        End If
                                        PrmsItemConsulta(12).Campo = "VliVlrEnc" : PrmsItemConsulta(12).Tipo = DbType.Double
                                        If Not DR.IsNull("CodForNcd") AndAlso Forn.CodFornecedor = DR.Item("CodForNcd") AndAlso Not DR.IsNull("CstArtigo") Then
                                            PrmsItemConsulta(12).Valor = QtdArtigoEnc * CDbl(DR.Item("CstArtigo")) * (1 + (TaxaIVA / 100))
                                        Else
                                            PrmsItemConsulta(12).Valor = QtdArtigoEnc * CstArtigo * (1 + (TaxaIVA / 100))
                                        End If
                                        PrmsItemConsulta(13).Campo = "FlgArmaze" : PrmsItemConsulta(13).Tipo = DbType.Boolean : PrmsItemConsulta(13).Valor = If(Not DR.IsNull("FlgArmaze"), DR.Item("FlgArmaze"), False)
                                        PrmsItemConsulta(14).Campo = "CodArmaze" : PrmsItemConsulta(14).Tipo = DbType.String : PrmsItemConsulta(14).Valor = If(Not DR.IsNull("CodArmaze"), DR.Item("CodArmaze"), "")
                                        PrmsItemConsulta(15).Campo = "CodOrdClb" : PrmsItemConsulta(15).Tipo = DbType.String : PrmsItemConsulta(15).Valor = If(Not DR.IsNull("CodOrdClb"), DR.Item("CodOrdClb"), "")
                                        PrmsItemConsulta(16).Campo = "CodObjeto" : PrmsItemConsulta(16).Tipo = DbType.String : PrmsItemConsulta(16).Valor = If(Not DR.IsNull("CodObjeto"), DR.Item("CodObjeto"), "")
                                        PrmsItemConsulta(17).Campo = "CodSistem" : PrmsItemConsulta(17).Tipo = DbType.String : PrmsItemConsulta(17).Valor = If(Not DR.IsNull("CodSistem"), DR.Item("CodSistem"), "")
                                        PrmsItemConsulta(18).Campo = "FlgTipEnt" : PrmsItemConsulta(18).Tipo = DbType.String : PrmsItemConsulta(18).Valor = If(Not DR.IsNull("FlgTipEnt"), DR.Item("FlgTipEnt"), "I")
                                        PrmsItemConsulta(19).Campo = "CodCenCst" : PrmsItemConsulta(19).Tipo = DbType.String : PrmsItemConsulta(19).Valor = If(Not DR.IsNull("CodCenCst"), DR.Item("CodCenCst"), "")
                                        PrmsItemConsulta(20).Campo = "CodCliNte" : PrmsItemConsulta(20).Tipo = DbType.String : PrmsItemConsulta(20).Valor = If(Not DR.IsNull("CodCliNte"), DR.Item("CodCliNte"), "")
                                        PrmsItemConsulta(21).Campo = "CodConta_" : PrmsItemConsulta(21).Tipo = DbType.String : PrmsItemConsulta(21).Valor = If(Not DR.IsNull("CodConta_"), DR.Item("CodConta_"), "")
                                        PrmsItemConsulta(22).Campo = "FlgReqCmp" : PrmsItemConsulta(22).Tipo = DbType.Boolean : PrmsItemConsulta(22).Valor = True
                                        PrmsItemConsulta(23).Campo = "ObsRqcItm" : PrmsItemConsulta(23).Tipo = DbType.String : PrmsItemConsulta(23).Valor = If(Not DR.IsNull("ObsItmPed"), DR.Item("ObsItmPed"), "")
                                        PrmsItemConsulta(24).Campo = "CodUpdFun" : PrmsItemConsulta(24).Tipo = DbType.String : PrmsItemConsulta(24).Valor = CodFuncionario
                                        PrmsItemConsulta(25).Campo = "DatUpdFun" : PrmsItemConsulta(25).Tipo = DbType.DateTime : PrmsItemConsulta(25).Valor = Now
                                        ' The insert result is not checked, so every supplier is
                                        ' attempted even if one insert fails.
                                        Fnc.BDInserir("ReqEncItemConsul", PrmsItemConsulta)
                                    Next

                                    '-----------------------------------------------------------------------------------------------
                                    'Ligação ReqEncCompra
                                    '-----------------------------------------------------------------------------------------------
                                    PrmsCompras(0).Campo = "UltRqcEnc" : PrmsCompras(0).Tipo = DbType.Double : PrmsCompras(0).Valor = CodIntEncomenda
                                    PrmsCompras(1).Campo = "UltReqCmp" : PrmsCompras(1).Tipo = DbType.Double : PrmsCompras(1).Valor = CodIntPedido
                                    PrmsCompras(2).Campo = "ItmEncArt" : PrmsCompras(2).Tipo = DbType.Double : PrmsCompras(2).Valor = NrAItemsEnc
                                    ' The link row records both numberings: ItmEncArt is the new
                                    ' order item, and ItmCmpArt is the request line's own item
                                    ' number. The receipt methods move between order and request
                                    ' through these two columns.
                                    PrmsCompras(3).Campo = "ItmCmpArt" : PrmsCompras(3).Tipo = DbType.Double : PrmsCompras(3).Valor = DR.Item("ItmEncArt")
                                    PrmsCompras(4).Campo = "QtdArtEnc" : PrmsCompras(4).Tipo = DbType.Double : PrmsCompras(4).Valor = If(Not DR.IsNull("QtdArtEnc"), DR.Item("QtdArtEnc"), 0)
                                    ' The link carries the request line's full QtdArtEnc, which
                                    ' ActualizarItemsEncomendados later sums per order item.
                                    Fnc.BDInserir("ReqEncCompra", PrmsCompras)
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using

        '-----------------------------------------------------------------------------------------------
        'Vamos pegar todas as informações dos itens do outro
        '-----------------------------------------------------------------------------------------------
        Sql = "SELECT ItmEncSrv, DscAptReg, TotVlrEnc, CodOrdClb, CodObjeto, CodSistem, " &
              "FlgTipEnt, CodCenCst, CodCliNte, CodConta_, CodForNcd, ObsItmPed " &
              "FROM ItReqCompra " &
              "WHERE UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'O' " &
              "ORDER BY ItmEncSrv"
        ' 'O' lines of the request, in request item order, with their quoted total and their
        ' supplier.
        Using DS As DataSet = Fnc.BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                Try
                    'Determinar o último item de outros
                    If DS.Tables(0).Rows.Count <> 0 Then
                        ' 'O' items are numbered the same way, after the highest ItmEncSrv already
                        ' on the order.
                        Sql = "SELECT MAX(ItmEncSrv) AS Total FROM ReqEncItem WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'O'"
                        Using DSItem As DataSet = Fnc.BDSelect(Sql)
                            If DSItem.Tables.Count <> 0 AndAlso DSItem.Tables(0).Rows.Count <> 0 Then
                                Try
                                    If Not DSItem.Tables(0).Rows(0).IsNull("Total") Then
                                        NrOItemsEnc = DSItem.Tables(0).Rows(0).Item("Total")
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                            DSItem.Clear()
                        End Using
                    End If

                    ' Every 'O' line with an item number is appended; unlike articles, there is no
                    ' remaining-quantity check.
                    For Each DR As DataRow In DS.Tables(0).Rows
                        If Not DR.IsNull("ItmEncSrv") Then
                            Dim PrmsOutros(12) As Functions.Param
                            Dim PrmsCompras(3) As Functions.Param

                            'Incrementar o número do item
                            NrOItemsEnc += 1

                            'SQL para a tabela ReqEncItem
                            PrmsOutros(0).Campo = "UltRqcEnc" : PrmsOutros(0).Tipo = DbType.Double : PrmsOutros(0).Valor = CodIntEncomenda
                            PrmsOutros(1).Campo = "CodTipReg" : PrmsOutros(1).Tipo = DbType.String : PrmsOutros(1).Valor = "O"
                            PrmsOutros(2).Campo = "ItmEncSrv" : PrmsOutros(2).Tipo = DbType.Double : PrmsOutros(2).Valor = NrOItemsEnc
                            PrmsOutros(3).Campo = "DscAptReg" : PrmsOutros(3).Tipo = DbType.String : PrmsOutros(3).Valor = If(Not DR.IsNull("DscAptReg"), DR.Item("DscAptReg"), "")
                            PrmsOutros(4).Campo = "CodOrdClb" : PrmsOutros(4).Tipo = DbType.String : PrmsOutros(4).Valor = If(Not DR.IsNull("CodOrdClb"), DR.Item("CodOrdClb"), "")
                            PrmsOutros(5).Campo = "CodObjeto" : PrmsOutros(5).Tipo = DbType.String : PrmsOutros(5).Valor = If(Not DR.IsNull("CodObjeto"), DR.Item("CodObjeto"), "")
                            PrmsOutros(6).Campo = "CodSistem" : PrmsOutros(6).Tipo = DbType.String : PrmsOutros(6).Valor = If(Not DR.IsNull("CodSistem"), DR.Item("CodSistem"), "")
                            PrmsOutros(7).Campo = "FlgTipEnt" : PrmsOutros(7).Tipo = DbType.String : PrmsOutros(7).Valor = If(Not DR.IsNull("FlgTipEnt"), DR.Item("FlgTipEnt"), "I")
                            PrmsOutros(8).Campo = "CodCenCst" : PrmsOutros(8).Tipo = DbType.String : PrmsOutros(8).Valor = If(Not DR.IsNull("CodCenCst"), DR.Item("CodCenCst"), "")
                            PrmsOutros(9).Campo = "CodCliNte" : PrmsOutros(9).Tipo = DbType.String : PrmsOutros(9).Valor = If(Not DR.IsNull("CodCliNte"), DR.Item("CodCliNte"), "")
                            PrmsOutros(10).Campo = "CodConta_" : PrmsOutros(10).Tipo = DbType.String : PrmsOutros(10).Valor = If(Not DR.IsNull("CodConta_"), DR.Item("CodConta_"), "")
                            PrmsOutros(11).Campo = "FlgReqCmp" : PrmsOutros(11).Tipo = DbType.Boolean : PrmsOutros(11).Valor = True
                            PrmsOutros(12).Campo = "ObsRqcItm" : PrmsOutros(12).Tipo = DbType.String : PrmsOutros(12).Valor = If(Not DR.IsNull("ObsItmPed"), DR.Item("ObsItmPed"), "")
                            ' Quote rows and the link follow only a successful item insert.
                            If Fnc.BDInserir("ReqEncItem", PrmsOutros) Then

                                For Each Forn As EncFornecedor In LstFornecedores
                                    'SQL para a tabela ReqEncItemConsul
                                    Dim PrmsItemConsulta(21) As Functions.Param
                                    PrmsItemConsulta(0).Campo = "UltRqcEnc" : PrmsItemConsulta(0).Tipo = DbType.Double : PrmsItemConsulta(0).Valor = CodIntEncomenda
                                    PrmsItemConsulta(1).Campo = "CodForNcd" : PrmsItemConsulta(1).Tipo = DbType.String : PrmsItemConsulta(1).Valor = Forn.CodFornecedor
                                    PrmsItemConsulta(2).Campo = "CodTipReg" : PrmsItemConsulta(2).Tipo = DbType.String : PrmsItemConsulta(2).Valor = "O"
                                    PrmsItemConsulta(3).Campo = "ItmEncSrv" : PrmsItemConsulta(3).Tipo = DbType.Double : PrmsItemConsulta(3).Valor = NrOItemsEnc
                                    PrmsItemConsulta(4).Campo = "DscAptReg" : PrmsItemConsulta(4).Tipo = DbType.String : PrmsItemConsulta(4).Valor = If(Not DR.IsNull("DscAptReg"), DR.Item("DscAptReg"), "")
                                    ' Only the request line's supplier receives the line's
                                    ' TotVlrEnc as subtotal and total, and other suppliers get 0.
                                    ' Example: 200 with TaxaIVA 23 gives VAT 46 and net 246.
                                    PrmsItemConsulta(5).Campo = "SubVlrEnc" : PrmsItemConsulta(5).Tipo = DbType.Double : PrmsItemConsulta(5).Valor = If(Not DR.IsNull("CodForNcd") AndAlso Forn.CodFornecedor = DR.Item("CodForNcd") AndAlso Not DR.IsNull("TotVlrEnc"), DR.Item("TotVlrEnc"), 0)
                                    PrmsItemConsulta(6).Campo = "DesVlrEnc" : PrmsItemConsulta(6).Tipo = DbType.Double : PrmsItemConsulta(6).Valor = 0
                                    PrmsItemConsulta(7).Campo = "TotVlrEnc" : PrmsItemConsulta(7).Tipo = DbType.Double : PrmsItemConsulta(7).Valor = If(Not DR.IsNull("CodForNcd") AndAlso Forn.CodFornecedor = DR.Item("CodForNcd") AndAlso Not DR.IsNull("TotVlrEnc"), DR.Item("TotVlrEnc"), 0)
                                    PrmsItemConsulta(8).Campo = "CodTaxIva" : PrmsItemConsulta(8).Tipo = DbType.Double : PrmsItemConsulta(8).Valor = TaxaIVA
                                    PrmsItemConsulta(9).Campo = "IvaVlrEnc" : PrmsItemConsulta(9).Tipo = DbType.Double : PrmsItemConsulta(9).Valor = If(Not DR.IsNull("CodForNcd") AndAlso Forn.CodFornecedor = DR.Item("CodForNcd") AndAlso Not DR.IsNull("TotVlrEnc"), CDbl(DR.Item("TotVlrEnc")) * (TaxaIVA / 100), 0)
                                    PrmsItemConsulta(10).Campo = "VliVlrEnc" : PrmsItemConsulta(10).Tipo = DbType.Double : PrmsItemConsulta(10).Valor = If(Not DR.IsNull("CodForNcd") AndAlso Forn.CodFornecedor = DR.Item("CodForNcd") AndAlso Not DR.IsNull("TotVlrEnc"), CDbl(DR.Item("TotVlrEnc")) * (1 + (TaxaIVA / 100)), 0)
                                    PrmsItemConsulta(11).Campo = "CodOrdClb" : PrmsItemConsulta(11).Tipo = DbType.String : PrmsItemConsulta(11).Valor = If(Not DR.IsNull("CodOrdClb"), DR.Item("CodOrdClb"), "")
                                    PrmsItemConsulta(12).Campo = "CodObjeto" : PrmsItemConsulta(12).Tipo = DbType.String : PrmsItemConsulta(12).Valor = If(Not DR.IsNull("CodObjeto"), DR.Item("CodObjeto"), "")
                                    PrmsItemConsulta(13).Campo = "CodSistem" : PrmsItemConsulta(13).Tipo = DbType.String : PrmsItemConsulta(13).Valor = If(Not DR.IsNull("CodSistem"), DR.Item("CodSistem"), "")
                                    PrmsItemConsulta(14).Campo = "FlgTipEnt" : PrmsItemConsulta(14).Tipo = DbType.String : PrmsItemConsulta(14).Valor = If(Not DR.IsNull("FlgTipEnt"), DR.Item("FlgTipEnt"), "I")
                                    PrmsItemConsulta(15).Campo = "CodCenCst" : PrmsItemConsulta(15).Tipo = DbType.String : PrmsItemConsulta(15).Valor = If(Not DR.IsNull("CodCenCst"), DR.Item("CodCenCst"), "")
                                    PrmsItemConsulta(16).Campo = "CodCliNte" : PrmsItemConsulta(16).Tipo = DbType.String : PrmsItemConsulta(16).Valor = If(Not DR.IsNull("CodCliNte"), DR.Item("CodCliNte"), "")
                                    PrmsItemConsulta(17).Campo = "CodConta_" : PrmsItemConsulta(17).Tipo = DbType.String : PrmsItemConsulta(17).Valor = If(Not DR.IsNull("CodConta_"), DR.Item("CodConta_"), "")
                                    PrmsItemConsulta(18).Campo = "FlgReqCmp" : PrmsItemConsulta(18).Tipo = DbType.Boolean : PrmsItemConsulta(18).Valor = True
                                    PrmsItemConsulta(19).Campo = "ObsRqcItm" : PrmsItemConsulta(19).Tipo = DbType.String : PrmsItemConsulta(19).Valor = If(Not DR.IsNull("ObsItmPed"), DR.Item("ObsItmPed"), "")
                                    PrmsItemConsulta(20).Campo = "CodUpdFun" : PrmsItemConsulta(20).Tipo = DbType.String : PrmsItemConsulta(20).Valor = CodFuncionario
                                    PrmsItemConsulta(21).Campo = "DatUpdFun" : PrmsItemConsulta(21).Tipo = DbType.DateTime : PrmsItemConsulta(21).Valor = Now
                                    Fnc.BDInserir("ReqEncItemConsul", PrmsItemConsulta)
                                Next

                                '-----------------------------------------------------------------------------------------------
                                'Ligação ReqEncCompra
                                '-----------------------------------------------------------------------------------------------
                                PrmsCompras(0).Campo = "UltRqcEnc" : PrmsCompras(0).Tipo = DbType.Double : PrmsCompras(0).Valor = CodIntEncomenda
                                PrmsCompras(1).Campo = "UltReqCmp" : PrmsCompras(1).Tipo = DbType.Double : PrmsCompras(1).Valor = CodIntPedido
                                PrmsCompras(2).Campo = "ItmEncSrv" : PrmsCompras(2).Tipo = DbType.Double : PrmsCompras(2).Valor = NrOItemsEnc
                                ' ItmCmpSrv keeps the request's own 'O' item number, which
                                ' ActualizarRecepcaoEncomenda uses to reach the request item.
                                PrmsCompras(3).Campo = "ItmCmpSrv" : PrmsCompras(3).Tipo = DbType.Double : PrmsCompras(3).Valor = DR.Item("ItmEncSrv")
                                Fnc.BDInserir("ReqEncCompra", PrmsCompras)
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using

        '-----------------------------------------------------------------------------------------------
        'Vamos registar os totais
        '-----------------------------------------------------------------------------------------------
        If Prp.MotorBD = "JET" Then
            ' Totals are recomputed from all quote rows of the order, so rows from earlier loads
            ' are included, not just those inserted by this call.
            Sql = "SELECT CodForNcd, CodTipReg, SUM(IIF(TotVlrEnc IS NULL, 0, TotVlrEnc)) AS Total " &
                  "FROM ReqEncItemConsul " &
                  "WHERE UltRqcEnc = " & CodIntEncomenda & " " &
                  "GROUP BY CodForNcd, CodTipReg " &
                  "ORDER BY CodForNcd, CodTipReg"
        ElseIf Prp.MotorBD = "SQL" Then
            Sql = "SELECT CodForNcd, CodTipReg, SUM(ISNULL(TotVlrEnc, 0)) AS Total " &
                  "FROM ReqEncItemConsul " &
                  "WHERE UltRqcEnc = " & CodIntEncomenda & " " &
                  "GROUP BY CodForNcd, CodTipReg " &
                  "ORDER BY CodForNcd, CodTipReg"
        End If
        Using DS As DataSet = Fnc.BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        If Not DR.IsNull("CodForNcd") AndAlso DR.Item("CodForNcd") <> "" Then
                            ' Suppliers with quote rows but not in the list are ignored, and
                            ' listed suppliers without rows keep totals of 0.
                            Dim EncForn As EncFornecedor = LstFornecedores.FirstOrDefault(Function(X) X.CodFornecedor = DR.Item("CodForNcd"))
                            If EncForn IsNot Nothing Then
                                If Not DR.IsNull("CodTipReg") AndAlso DR.Item("CodTipReg").ToString.ToUpper = "M" AndAlso Not DR.IsNull("Total") Then
                                    EncForn.TotArtigos = DR.Item("Total")
                                ElseIf Not DR.IsNull("CodTipReg") AndAlso DR.Item("CodTipReg").ToString.ToUpper = "O" AndAlso Not DR.IsNull("Total") Then
                                    EncForn.TotOutros = DR.Item("Total")
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using

        ' Writes the totals and their sum for each listed supplier, keyed by order and supplier
        ' code.
        For Each EncForn As EncFornecedor In LstFornecedores
            Dim Prms(2) As Functions.Param
            Prms(0).Campo = "VlrTotArt" : Prms(0).Tipo = DbType.Double : Prms(0).Valor = EncForn.TotArtigos
            Prms(1).Campo = "VlrTotSrv" : Prms(1).Tipo = DbType.Double : Prms(1).Valor = EncForn.TotOutros
            Prms(2).Campo = "VlrConsul" : Prms(2).Tipo = DbType.Double : Prms(2).Valor = EncForn.TotArtigos + EncForn.TotOutros
            Fnc.BDActualizar("ReqEncConsultas", Prms, "UltRqcEnc = " & CodIntEncomenda & " AND " & "CodForNcd = '" & Fnc.FixString(EncForn.CodFornecedor) & "'")
        Next

    End Sub

#End Region

End Class
