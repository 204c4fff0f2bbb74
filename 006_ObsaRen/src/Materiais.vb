''' <summary>
''' Recomputes stored figures in the database from their underlying rows, using SQL built as strings
''' and run through a Functions instance that each method creates with the shared Produto value.
''' ActualizarRecepcaoPedidoMat reads an order's items from It_Req_Saida, totals the matching Cadap
''' records joined to Movimentos, writes back changed received quantities and, when asked, derives
''' and saves the order's state letter and completion date in Req_Saida.
''' ActualizarValorDocumentoEntrada sums Movimentos values into an Entradas row and renumbers that
''' entry's movement positions. VerificarMovimentosArtigo reports whether an article appears in
''' Movimentos or, optionally, in Cadap. Exceptions while reading results are caught and dropped, so
''' defaults stay in place.
''' </summary>
Public Class Materiais

    ''' <summary>
    ''' Copied into every Functions and Properties instance the methods create, so it must be set
    ''' before any method is called.
    ''' </summary>
    Public Produto As String
    ''' <summary>
    ''' One order line. QtdRecedidaBD is the QtdFornec value already stored, QtdRecedida is
    ''' recomputed from Cadap, and RegRecebido turns True once any Cadap row matches the line.
    ''' </summary>
    Private Class PedidoArtigos
        Public Property ItmArtigo As Double
        Public Property CodArtigo As String
        Public Property NovoArtigo As Boolean
        Public Property QtdEncomenda As Double
        Public Property QtdRecedida As Double
        Public Property QtdRecedidaBD As Double
        Public Property RemFinal As Boolean
        Public Property RegRecebido As Boolean
    End Class

    ''' <summary>
    ''' The state is recomputed only when ActualizarEstadoPedido is True. Received quantities in
    ''' It_Req_Saida are refreshed on every call.
    ''' </summary>
    Public Sub ActualizarRecepcaoPedidoMat(CodIntPedido As Integer, ActualizarEstadoPedido As Boolean)
        Dim ListaItensPedido As New List(Of PedidoArtigos)
        Dim Qr As String = String.Empty
        Dim DtConclusao As DateTime = Nothing
        Dim Rows() As DataRow = Nothing
        ' Default state if none of the branches below assigns one.
        Dim EstadoAtu As String = "A"

        Dim mFuncoes As New Functions With {.Produto = Produto}
        Dim Param(0) As Functions.Param
        Dim ParamEP(1) As Functions.Param

        Dim PrpMat As New Properties With {.Produto = Produto}
        Dim ExisteMov As Boolean = False
        Dim TotalEnc As Double = 0
        Dim TotalRececionado As Double = 0

        ' ExisteMov records whether ItReqCompra holds any 'M' rows for the order; it only matters
        ' when items exist but nothing has been received.
        Qr = "SELECT COUNT(UltReqCmp) AS Total FROM ItReqCompra WHERE UltReqInt = " & CodIntPedido & " AND CodTipReg = 'M'"
        Using DS As DataSet = mFuncoes.BDSelect(Qr)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not DS.Tables(0).Rows(0).IsNull("Total") Then
                            If CInt(DS.Tables(0).Rows(0).Item("Total")) <> 0 Then
                                ExisteMov = True
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
            DS.Clear()
        End Using

        Qr = "SELECT DatConClu FROM Req_Saida WHERE UltReqInt = " & CodIntPedido
        Using DS As DataSet = mFuncoes.BDSelect(Qr)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' A missing row leaves DtConclusao as Nothing, and a null column sets
                        ' DateTime.MinValue, which is the same value. Both cases therefore count
                        ' as "no completion date" in the later comparisons.
                        DtConclusao = If(DS.Tables(0).Rows(0).IsNull("DatConClu"), DateTime.MinValue, DS.Tables(0).Rows(0).Item("DatConClu"))
                    Catch ex As Exception
                    End Try
                End If
            End If
            DS.Clear()
        End Using

        ' Rows with a null UltReqArt are skipped. For new articles the code is forced to "" so
        ' they can still be matched by code later. QtdRecedida starts at 0 and is filled in the
        ' next query.
        Qr = "SELECT UltReqArt, FlgNewArt, CodArtigo, FlgArtFim, QtdMovArt, QtdFornec FROM It_Req_Saida WHERE UltReqInt = " & CodIntPedido & " ORDER BY UltReqArt"
        Using DS As DataSet = mFuncoes.BDSelect(Qr)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In DS.Tables(0).Rows
                        If Not Row.IsNull("UltReqArt") Then
                            Dim iItem As New PedidoArtigos
                            iItem.ItmArtigo = CInt(Row.Item("UltReqArt"))
                            iItem.NovoArtigo = If(Row.IsNull("FlgNewArt"), False, Row.Item("FlgNewArt"))
                            If Not iItem.NovoArtigo Then
                                iItem.CodArtigo = If(Row.IsNull("CodArtigo"), "", Row.Item("CodArtigo"))
                            Else
                                iItem.CodArtigo = ""
                            End If
                            iItem.RemFinal = If(Row.IsNull("FlgArtFim"), False, Row.Item("FlgArtFim"))
                            iItem.QtdEncomenda = If(Row.IsNull("QtdMovArt"), 0, Row.Item("QtdMovArt"))
                            iItem.QtdRecedida = 0
                            iItem.QtdRecedidaBD = If(Row.IsNull("QtdFornec"), 0, Row.Item("QtdFornec"))
                            ListaItensPedido.Add(iItem)
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using

        ' The boolean literal differs per engine: True for JET and 1 for SQL. Only the WHERE
        ' prefix is built here, and the SELECT is wrapped around it next.
        If PrpMat.MotorBD = "JET" Then
            Qr = "WHERE Cadap.FlgArmaze = True AND Movimentos.FlgCnsLid = True "
        ElseIf PrpMat.MotorBD = "SQL" Then
            Qr = "WHERE Cadap.FlgArmaze = 1 AND Movimentos.FlgCnsLid = 1 "
        End If
        Qr = "SELECT Cadap.UltReqArt, Cadap.CodArtigo, Cadap.QtdArtigo, Cadap.QtdArtDev " & _
             "FROM (Cadap LEFT JOIN Movimentos ON Cadap.UltMovMto = Movimentos.UltMovMto) " & _
              Qr & "AND Cadap.UltReqInt = " & CodIntPedido
        Using DS As DataSet = mFuncoes.BDSelect(Qr)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each ItPdd As PedidoArtigos In ListaItensPedido
                        ' Matches on both item number and article code. A new article, with code
                        ' "", therefore matches only Cadap rows whose code is also the empty
                        ' string.
                        Rows = DS.Tables(0).Select("UltReqArt = " & ItPdd.ItmArtigo & " AND CodArtigo = " & "'" & mFuncoes.FixString(ItPdd.CodArtigo) & "'")
                        If Rows.Length <> 0 Then
                            For Each Row As DataRow In Rows
                                If Not Row.IsNull("QtdArtigo") Then
                                    ' Several Cadap rows for one line add up. For example, 3 and 2
                                    ' give QtdRecedida = 5. A null quantity still marks the line
                                    ' as received but adds nothing.
                                    ItPdd.QtdRecedida += CDbl(Row.Item("QtdArtigo"))
                                End If
                                ItPdd.RegRecebido = True
                            Next
                        End If
                        ' Writes only when the total differs from the stored value, so unchanged
                        ' lines cause no update.
                        If ItPdd.RegRecebido And (ItPdd.QtdRecedida <> ItPdd.QtdRecedidaBD) Then
                            Param(0).Campo = "QtdFornec"
                            Param(0).Tipo = DbType.Double
                            Param(0).Valor = ItPdd.QtdRecedida
                            mFuncoes.BDActualizar("It_Req_Saida", Param, "UltReqInt = " & CodIntPedido & " AND UltReqArt = " & ItPdd.ItmArtigo & " AND CodArtigo = " & "'" & mFuncoes.FixString(ItPdd.CodArtigo) & "'")
                        ElseIf Not ItPdd.RegRecebido And (ItPdd.QtdRecedidaBD <> 0) Then
                            Param(0).Campo = "QtdFornec"
                            Param(0).Tipo = DbType.Double
                            Param(0).Valor = ""
                            mFuncoes.BDActualizar("It_Req_Saida", Param, "UltReqInt = " & CodIntPedido & " AND UltReqArt = " & ItPdd.ItmArtigo & " AND CodArtigo = " & "'" & mFuncoes.FixString(ItPdd.CodArtigo) & "'")
                        End If
                        TotalEnc += ItPdd.QtdEncomenda
                        ' A line flagged RemFinal counts its full ordered quantity as received,
                        ' whatever actually arrived.
                        If ItPdd.RemFinal Then
                            TotalRececionado += ItPdd.QtdEncomenda
                        Else
                            TotalRececionado += ItPdd.QtdRecedida
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using

        If ActualizarEstadoPedido Then
            ' Worked cases: ordered 10 and received 0 gives "E" if ItReqCompra had movements, else
            ' "A". Ordered 10 and received 4 gives "E". Received 10 or more tentatively gives "T".
            ' When TotalEnc is 0 no branch applies and the state stays "A".
            If TotalEnc <> 0 And TotalRececionado = 0 Then
                If ExisteMov Then
                    EstadoAtu = "E"
                Else
                    EstadoAtu = "A"
                End If
            ElseIf TotalEnc <> 0 And TotalRececionado < TotalEnc Then
                EstadoAtu = "E"
            ElseIf TotalEnc <> 0 And TotalRececionado >= TotalEnc Then
                EstadoAtu = "T"
                ' Over-receipt on one line cannot hide a shortfall on another. With A ordered 5
                ' and received 8, and B ordered 5 and received 2 without RemFinal, the total 10 >=
                ' 10 first gives "T", but B resets it to "E".
                For Each Item As PedidoArtigos In ListaItensPedido
                    If Item.QtdEncomenda <> 0 And Item.QtdRecedida < Item.QtdEncomenda And Item.RemFinal = False Then
                        EstadoAtu = "E"
                    End If
                Next
            End If
            ParamEP(0).Campo = "StaPedTrb"
            ParamEP(0).Tipo = DbType.String
            ParamEP(0).Valor = EstadoAtu
            ParamEP(1).Campo = "DatConClu"
            ParamEP(1).Tipo = DbType.DateTime
            ' The current time is stamped only on the first transition to "T". An existing date is
            ' always preserved, even if the state falls back. Otherwise an empty value is written.
            If EstadoAtu = "T" And DtConclusao = Nothing Then
                ParamEP(1).Valor = Now
            ElseIf DtConclusao <> Nothing Then
                ParamEP(1).Valor = DtConclusao
            Else
                ParamEP(1).Valor = ""
            End If
            mFuncoes.BDActualizar("Req_Saida", ParamEP, "UltReqInt = " & CodIntPedido)
        End If

    End Sub

    ''' <summary>
    ''' Two independent passes over the entry's Movimentos rows: first the value totals, then
    ''' position renumbering.
    ''' </summary>
    Public Sub ActualizarValorDocumentoEntrada(CodIntEntrada As Integer)
        Dim Qr As String = String.Empty
        Dim mFuncoes As New Functions With {.Produto = Produto}
        Dim ContadorRegistos As Integer = 1
        Dim Param(2) As Functions.Param
        Dim ParamMov(0) As Functions.Param

        ' The aliases map to target columns as follows: ValMovMto to VlrEntrda, ValIvaMov to
        ' IvaEntrda, and ValVliMov to VliEntrda. With no movements the sums are null and each
        ' field is written as 0.
        Qr = "SELECT SUM(ValMovMto) AS Valor, SUM(ValIvaMov) AS ValorTotal, SUM(ValVliMov) AS ValorIVA " & _
             "FROM Movimentos WHERE UltEntrda = " & CodIntEntrada
        Using DS As DataSet = mFuncoes.BDSelect(Qr)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    With DS.Tables(0).Rows(0)
                        Param(0).Campo = "VlrEntrda"
                        Param(0).Tipo = DbType.Double
                        Param(0).Valor = If(Not .IsNull("Valor"), CDbl(.Item("Valor")), 0)
                        Param(1).Campo = "IvaEntrda"
                        Param(1).Tipo = DbType.Double
                        Param(1).Valor = If(Not .IsNull("ValorTotal"), CDbl(.Item("ValorTotal")), 0)
                        Param(2).Campo = "VliEntrda"
                        Param(2).Tipo = DbType.Double
                        Param(2).Valor = If(Not .IsNull("ValorIVA"), CDbl(.Item("ValorIVA")), 0)
                        mFuncoes.BDActualizar("Entradas", Param, "UltEntrda = " & CodIntEntrada)
                    End With
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using

        'Actualizar posições dos movimentos
        Qr = "SELECT UltMovMto, ItmMovMto FROM Movimentos WHERE UltEntrda = " & CodIntEntrada & " ORDER BY ItmMovMto"
        Using DS As DataSet = mFuncoes.BDSelect(Qr)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In DS.Tables(0).Rows
                        If Not Row.IsNull("ItmMovMto") Then
                            If CInt(Row.Item("ItmMovMto")) <> ContadorRegistos Then
                                If Not Row.IsNull("UltMovMto") Then
                                    ParamMov(0).Campo = "ItmMovMto"
                                    ParamMov(0).Tipo = DbType.Double
                                    ParamMov(0).Valor = ContadorRegistos
                                    mFuncoes.BDActualizar("Movimentos", ParamMov, "UltMovMto = " & Row.Item("UltMovMto"))
                                End If
                            End If
                        End If
                        ' The counter advances for every row, including those skipped for a null
                        ' position, so such a row still consumes a number.
                        ContadorRegistos += 1
                    Next
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using

    End Sub
    ''' <summary>
    ''' Returns True if the article has any movement, restricted to one warehouse when CodArmazem is
    ''' non-empty. When AplDirecta is set and none is found, Cadap records are checked as well.
    ''' </summary>
    Public Function VerificarMovimentosArtigo(CodArtigo As String, CodArmazem As String, AplDirecta As Boolean) As Boolean

        Dim Qr As String = String.Empty
        Dim mFuncoes As New Functions With {.Produto = Produto}
        Dim ExisteMov As Boolean = False

        Qr = "SELECT COUNT(UltMovMto) AS Total FROM Movimentos WHERE CodArtigo = '" & mFuncoes.FixString(CodArtigo) & "' " & _
              If(CodArmazem <> String.Empty, "AND CodArmaze = '" & mFuncoes.FixString(CodArmazem) & "'", "")
        Using DS As DataSet = mFuncoes.BDSelect(Qr)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not DS.Tables(0).Rows(0).IsNull("Total") Then
                            If CInt(DS.Tables(0).Rows(0).Item("Total")) <> 0 Then
                                ExisteMov = True
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
            DS.Clear()
        End Using

        If Not ExisteMov And AplDirecta Then
            ' The fallback ignores CodArmazem and counts only Cadap rows of type 'A' or 'M' for
            ' the article.
            Qr = "SELECT COUNT(UltAptReg) AS Total FROM Cadap WHERE CodArtigo = '" & mFuncoes.FixString(CodArtigo) & "' AND (CodTipReg = 'A' OR CodTipReg = 'M')"
            Using DS As DataSet = mFuncoes.BDSelect(Qr)
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            If Not DS.Tables(0).Rows(0).IsNull("Total") Then
                                If CInt(DS.Tables(0).Rows(0).Item("Total")) <> 0 Then
                                    ExisteMov = True
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If
                DS.Clear()
            End Using
        End If

        Return ExisteMov

    End Function
End Class

''' <summary>
''' Settings holder whose defaults apply until assigned: code lengths of 3 and 5, no recoding, and
''' suggestion mode Um.
''' </summary>
Public Class MateriaisParam
    Public Enum DocCustoSug
        Um
        Ultimo
        Nenhum
    End Enum
    Public Property CodDocCusto As String = ""
    Public Property NroCodArtigo As Integer = 3
    Public Property NroCodClasse As Integer = 5
    Public Property NroCodFamilia As Integer = 5
    Public Property NroCodSubFamilia As Integer = 5
    Public Property RecodificarArtigo As Boolean = False
    Public Property SugDocCusto As DocCustoSug = DocCustoSug.Um
End Class

''' <summary>
''' DataFim is set to Date.MinValue in the constructor, the same value an unassigned Date holds.
''' TipoLic defaults to Emprestado.
''' </summary>
Public Class MwwWebAcesso
    Public Enum Lic
        Licenciado
        Emprestado
    End Enum
    Public Property CodUtilizador As String = ""
    Public Property DataFim As Date
    Public Property NomUtilizador As String
    Public Property TipoLic As Lic = Lic.Emprestado

    Public Sub New()
        DataFim = Date.MinValue
    End Sub
End Class

Public Class Nota
    ''' <summary>
    ''' Starts at -1 rather than 0, and DataNota starts at Date.MinValue.
    ''' </summary>
    Public Property CodIntNota As Integer = -1
    Public Property DataNota As Date = Date.MinValue
    Public Property CodFuncionario As String = ""
    Public Property Ficheiro As String = ""
    Public Property TxtNota As String = ""
End Class

''' <summary>
''' Ten independent string settings, each defaulting to "" rather than Nothing.
''' </summary>
Public Class ObjectosParam
    Public Property CodObjecto01 As String = ""
    Public Property CodObjecto02 As String = ""
    Public Property Calibracao01 As String = ""
    Public Property Calibracao02 As String = ""
    Public Property Calibracao03 As String = ""
    Public Property Calibracao04 As String = ""
    Public Property Criticidade01 As String = ""
    Public Property Criticidade02 As String = ""
    Public Property Criticidade03 As String = ""
    Public Property Criticidade04 As String = ""
End Class
