' Records inventory movements per lot by copying stock movement rows and deriving stock
' adjustments from physical counts. CriarMovimentoLote copies one Movimentos row into MovLotes
' under a new lot-movement key. When warehouse, article and lot are all filled, it then
' consolidates that article lot. CriarMovimentoLoteInventario starts from a MovLotes key and reads
' the counted quantity and cost from It_Inventario. It blends in the latest consolidated balance
' of every other lot of the same article and writes a Movimentos row of code "I" carrying the
' resulting weighted average cost and the quantity difference. Both methods read through BDSelect
' and write through BDInserir with Param arrays of field name, DbType and value.
Partial Public Class Functions

#Region "Variaveis"
#End Region

#Region "Movimentar Inventário"
    ''' <summary>
    ''' Copies the movement whose UltMovMto equals CodIntMovimento into MovLotes; if no row matches,
    ''' nothing is inserted, and any exception while building or inserting is caught, so the method
    ''' returns without reporting it.
    ''' </summary>
    Public Sub CriarMovimentoLote(ByVal CodIntMovimento As Integer)
        Dim sSQL As String = String.Empty
        ' A VB array bound of 18 gives 19 slots, indices 0 to 18, one per MovLotes column set
        ' below.
        Dim oParametros(18) As Param

        sSQL = "SELECT " &
               "CodMovMto, " &
               "DatMovMto, " &
               "UltEntrda, " &
               "UltAptReg, " &
               "UltInvTar, " &
               "UltTrfcia, " &
               "CodLotArt, " &
               "CodArmaze, " &
               "CodArtigo, " &
               "CodArtFcd, " &
               "QtdMovMto, " &
               "CstMovMto, " &
               "QtdArtDev, " &
               "ValMovMto, " &
               "CodTaxIva, " &
               "ValIvaMov, " &
               "ValVliMov, " &
               "FlgCnsLid " &
               "FROM Movimentos " &
               "WHERE UltMovMto = " & CodIntMovimento
        Using oRegistos As DataSet = BDSelect(sSQL)
            If oRegistos.Tables.Count <> 0 Then
                If oRegistos.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' Only the first returned row is used.
                        With oRegistos.Tables(0).Rows(0)

                            oParametros(0).Campo = "UltMovLot"
                            oParametros(0).Tipo = DbType.Double
                            ' The new row gets its own lot-movement key;
                            ' CriarMovimentoLoteInventario later finds this row through the same
                            ' UltMovLot value.
                            oParametros(0).Valor = CalcularCódigoMovimentoLote()

                            oParametros(1).Campo = "UltMovMto"
                            oParametros(1).Tipo = DbType.Double
                            ' Keeps the link back to the source movement in Movimentos.
                            oParametros(1).Valor = CodIntMovimento

                            oParametros(2).Campo = "CodMovMto"
                            oParametros(2).Tipo = DbType.String
                            oParametros(2).Valor = If(Not .IsNull("CodMovMto"), .Item("CodMovMto"), "")

                            oParametros(3).Campo = "DatMovMto"
                            oParametros(3).Tipo = DbType.DateTime
                            ' A null date becomes Date.MinValue rather than being passed as a
                            ' database null.
                            oParametros(3).Valor = If(Not .IsNull("DatMovMto"), .Item("DatMovMto"), Date.MinValue)

                            oParametros(4).Campo = "UltEntrda"
                            oParametros(4).Tipo = DbType.Double
                            oParametros(4).Valor = If(Not .IsNull("UltEntrda"), .Item("UltEntrda"), "")

                            oParametros(5).Campo = "UltAptReg"
                            oParametros(5).Tipo = DbType.Double
                            oParametros(5).Valor = If(Not .IsNull("UltAptReg"), .Item("UltAptReg"), "")

                            oParametros(6).Campo = "UltInvTar"
                            oParametros(6).Tipo = DbType.Double
                            oParametros(6).Valor = If(Not .IsNull("UltInvTar"), .Item("UltInvTar"), "")

                            oParametros(7).Campo = "UltTrfcia"
                            oParametros(7).Tipo = DbType.Double
                            oParametros(7).Valor = If(Not .IsNull("UltTrfcia"), .Item("UltTrfcia"), "")

                            oParametros(8).Campo = "CodLotArt"
                            oParametros(8).Tipo = DbType.String
                            oParametros(8).Valor = If(Not .IsNull("CodLotArt"), .Item("CodLotArt"), "")

                            oParametros(9).Campo = "CodArmaze"
                            oParametros(9).Tipo = DbType.String
                            oParametros(9).Valor = If(Not .IsNull("CodArmaze"), .Item("CodArmaze"), "")

                            oParametros(10).Campo = "CodArtigo"
                            oParametros(10).Tipo = DbType.String
                            oParametros(10).Valor = If(Not .IsNull("CodArtigo"), .Item("CodArtigo"), "")

                            oParametros(11).Campo = "QtdMovMto"
                            oParametros(11).Tipo = DbType.Double
                            ' Numeric fields fall back to 0 when null, so the insert always
                            ' receives a number for quantities, costs and tax values.
                            oParametros(11).Valor = If(Not .IsNull("QtdMovMto"), .Item("QtdMovMto"), 0)

                            oParametros(12).Campo = "CstMovMto"
                            oParametros(12).Tipo = DbType.Double
                            oParametros(12).Valor = If(Not .IsNull("CstMovMto"), .Item("CstMovMto"), 0)

                            oParametros(13).Campo = "QtdArtDev"
                            oParametros(13).Tipo = DbType.Double
                            oParametros(13).Valor = If(Not .IsNull("QtdArtDev"), .Item("QtdArtDev"), 0)

                            oParametros(14).Campo = "ValMovMto"
                            oParametros(14).Tipo = DbType.Double
                            oParametros(14).Valor = If(Not .IsNull("ValMovMto"), .Item("ValMovMto"), 0)

                            oParametros(15).Campo = "CodTaxIva"
                            oParametros(15).Tipo = DbType.Double
                            oParametros(15).Valor = If(Not .IsNull("CodTaxIva"), .Item("CodTaxIva"), 0)

                            oParametros(16).Campo = "ValIvaMov"
                            oParametros(16).Tipo = DbType.Double
                            oParametros(16).Valor = If(Not .IsNull("ValIvaMov"), .Item("ValIvaMov"), 0)

                            oParametros(17).Campo = "ValVliMov"
                            oParametros(17).Tipo = DbType.Double
                            oParametros(17).Valor = If(Not .IsNull("ValVliMov"), .Item("ValVliMov"), 0)

                            oParametros(18).Campo = "FlgCnsLid"
                            oParametros(18).Tipo = DbType.Boolean
                            ' The consolidation flag is copied as is; the inventory method below
                            ' only reads MovLotes rows where this flag is true.
                            oParametros(18).Valor = If(Not .IsNull("FlgCnsLid"), .Item("FlgCnsLid"), False)

                            ' Consolidation runs only after the MovLotes insert reports success.
                            If BDInserir("MovLotes", oParametros) Then
                                ' AndAlso short-circuits, so each value is compared with "" only
                                ' after its null check has passed.
                                If Not .IsNull("CodArmaze") AndAlso .Item("CodArmaze") <> "" AndAlso
                                    Not .IsNull("CodArtigo") AndAlso .Item("CodArtigo") <> "" AndAlso
                                    Not .IsNull("CodLotArt") AndAlso .Item("CodLotArt") <> "" Then

                                    ConsolidarArtigoLote(CStr(.Item("CodArmaze")), CStr(.Item("CodArtigo")), CStr(.Item("CodLotArt")))

                                End If
                            End If

                        End With
                    Catch ex As Exception
                    End Try
                End If
            End If
            oRegistos.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Returns the article code when the inventory movement is inserted, or "" when the insert
    ''' fails.
    ''' </summary>
    Public Function CriarMovimentoLoteInventario(ByVal CodIntMovLote As Integer, ByVal Utilizador As Parametros.Funcionario) As String
        Dim sSQL As String = String.Empty
        Dim iUltInvTar As Integer = -1
        Dim sCodArmaze As String = String.Empty
        Dim sCodArtigo As String = String.Empty
        Dim sCodLotArt As String = String.Empty
        Dim dValMovMto As Double = 0
        Dim dtDatMovMto As Date = Nothing
        Dim oRegistos As New DataSet
        Dim oCodLotes As New List(Of String)
        Dim oParametros(12) As Param
        Dim oProperties As New Properties With {.Produto = Produto}
        Dim dQtdMovMto As Double = 0
        Dim bDataMovAnterior As Boolean = False
        Dim dQtdTotArt As Double = 0

        '-> Obter valor do movimento (Custos das entradas)
        sSQL = "SELECT MovLotes.UltInvTar, MovLotes.DatMovMto, MovLotes.CodLotArt, MovLotes.CodArmaze, MovLotes.CodArtigo, It_Inventario.QtdInvTar, It_Inventario.CstInvTar FROM (MovLotes LEFT JOIN It_Inventario ON MovLotes.UltInvTar = It_Inventario.UltInvTar AND MovLotes.CodArtigo = It_Inventario.CodArtigo AND MovLotes.CodLotArt = It_Inventario.CodLotArt) WHERE UltMovLot = " & CodIntMovLote
        oRegistos = BDSelect(sSQL)
        If oRegistos.Tables.Count <> 0 Then
            If oRegistos.Tables(0).Rows.Count <> 0 Then
                Try
                    With oRegistos.Tables(0).Rows(0)
                        ' -1 marks that no inventory reference was found, and it is written as is
                        ' into the new movement.
                        iUltInvTar = If(Not .IsNull("UltInvTar"), .Item("UltInvTar"), -1)
                        dtDatMovMto = If(Not .IsNull("DatMovMto"), .Item("DatMovMto"), Date.MinValue)
                        sCodLotArt = If(Not .IsNull("CodLotArt"), .Item("CodLotArt"), "")
                        sCodArmaze = If(Not .IsNull("CodArmaze"), .Item("CodArmaze"), "")
                        sCodArtigo = If(Not .IsNull("CodArtigo"), .Item("CodArtigo"), "")

                        ' dQtdTotArt starts as the counted quantity of this lot and later
                        ' accumulates the other lots' balances.
                        dQtdTotArt = If(Not .IsNull("QtdInvTar"), .Item("QtdInvTar"), 0)

                        ' Value starts as counted quantity times counted unit cost; a null cost
                        ' leaves it 0 while the quantity still counts.
                        If Not .IsNull("CstInvTar") Then dValMovMto = dQtdTotArt * CDbl(.Item("CstInvTar"))

                    End With
                Catch ex As Exception
                End Try
            End If
        End If
        oRegistos.Clear()

        '-> Obtém todos os lotes do artigo excepto o lote do inventário
        sSQL = "SELECT CodLotArt FROM Lotes WHERE CodArmaze = '" & FixString(sCodArmaze) & "' AND CodArtigo = '" & FixString(sCodArtigo) & "' AND CodLotArt <> '" & FixString(sCodLotArt) & "' ORDER BY CodLotArt"
        oRegistos = BDSelect(sSQL)
        If oRegistos.Tables.Count <> 0 Then
            Try
                For Each oDr As DataRow In oRegistos.Tables(0).Rows
                    ' Null or empty lot codes are skipped.
                    If Not oDr.IsNull("CodLotArt") AndAlso oDr.Item("CodLotArt") <> "" Then oCodLotes.Add(oDr.Item("CodLotArt"))
                Next
            Catch ex As Exception
            End Try
        End If
        oRegistos.Clear()

        '-> Para cada registo de lote obtém o custo unitário médio ponderado da ultima data
        For Each Lote As String In oCodLotes
            ' The two engines differ only in the boolean literal for FlgCnsLid: True for JET and 1
            ' for SQL.
            If oProperties.MotorBD = "JET" Then
                ' Takes the last consolidated balance on or before the count date; ties on date
                ' are broken by the highest UltMovMto.
                sSQL = "SELECT TOP 1 CstTotArt, QtdTotArt FROM MovLotes WHERE CodLotArt = '" & FixString(Lote) & "' AND CodArmaze = '" & FixString(sCodArmaze) & "' AND CodArtigo = '" & FixString(sCodArtigo) & "' AND DatMovMto <= " & FData(dtDatMovMto) & " AND FlgCnsLid = True ORDER BY DatMovMto DESC, UltMovMto DESC"
            ElseIf oProperties.MotorBD = "SQL" Then
                sSQL = "SELECT TOP 1 CstTotArt, QtdTotArt FROM MovLotes WHERE CodLotArt = '" & FixString(Lote) & "' AND CodArmaze = '" & FixString(sCodArmaze) & "' AND CodArtigo = '" & FixString(sCodArtigo) & "' AND DatMovMto <= " & FData(dtDatMovMto) & " AND FlgCnsLid = 1 ORDER BY DatMovMto DESC, UltMovMto DESC"
            End If
            oRegistos = BDSelect(sSQL)
            If oRegistos.Tables.Count <> 0 Then
                If oRegistos.Tables(0).Rows.Count <> 0 Then
                    Try
                        With oRegistos.Tables(0).Rows(0)
                            ' A lot with no consolidated row by that date, or with a null balance,
                            ' adds nothing to quantity or value.
                            If Not .IsNull("QtdTotArt") Then
                                dQtdTotArt += CDbl(.Item("QtdTotArt"))
                                If Not .IsNull("CstTotArt") Then dValMovMto += CDbl(.Item("QtdTotArt")) * CDbl(.Item("CstTotArt"))
                            End If
                        End With
                    Catch ex As Exception
                    End Try
                End If
            End If
            oRegistos.Clear()
        Next
        oCodLotes.Clear()

        If dQtdTotArt <> 0 Then
            ' Turns total value into a weighted average unit cost, e.g. counted lot 10 at 2.0 (20)
            ' plus another lot 30 at 3.0 (90) gives 110 / 40 = 2.75. When total quantity is 0 the
            ' division is skipped and the raw total is used.
            dValMovMto /= dQtdTotArt
        End If

        '-> Obter quantidade total do artigo a uma data ( Caso existam movimentos posteriores à data de contagem )
        bDataMovAnterior = False
        If oProperties.MotorBD = "JET" Then
            ' Reads the article's consolidated balance across all lots in the warehouse as of the
            ' count date, so later movements do not affect the difference.
            sSQL = "SELECT TOP 1 QtdTotArt FROM Movimentos WHERE DatMovMto <= " & FData(dtDatMovMto) & " AND CodArmaze = '" & FixString(sCodArmaze) & "' AND CodArtigo = '" & FixString(sCodArtigo) & "' AND FlgCnsLid = True ORDER BY DatMovMto DESC, UltMovMto DESC"
        ElseIf oProperties.MotorBD = "SQL" Then
            sSQL = "SELECT TOP 1 QtdTotArt FROM Movimentos WHERE DatMovMto <= " & FData(dtDatMovMto) & " AND CodArmaze = '" & FixString(sCodArmaze) & "' AND CodArtigo = '" & FixString(sCodArtigo) & "' AND FlgCnsLid = 1 ORDER BY DatMovMto DESC, UltMovMto DESC"
        End If
        oRegistos = BDSelect(sSQL)
        If oRegistos.Tables.Count <> 0 Then
            If oRegistos.Tables(0).Rows.Count <> 0 Then
                Try
                    With oRegistos.Tables(0).Rows(0)
                        If Not .IsNull("QtdTotArt") Then
                            ' The movement quantity is the gap between the new total and the
                            ' existing balance, e.g. 40 - 35 = 5, or a negative value when stock
                            ' was above the total.
                            dQtdMovMto = dQtdTotArt - CDbl(.Item("QtdTotArt"))
                            bDataMovAnterior = True
                        End If
                    End With
                Catch ex As Exception
                End Try
            End If
        End If
        oRegistos.Clear()

        ' With no earlier consolidated balance, the whole total becomes the movement quantity,
        ' e.g. 40.
        If Not bDataMovAnterior Then dQtdMovMto = dQtdTotArt

        '-> Insere o registo com o movimento
        oParametros(0).Campo = "UltMovMto"
        oParametros(0).Tipo = DbType.Double
        ' The new movement gets a fresh key from CalcularCódigoMovimento.
        oParametros(0).Valor = CalcularCódigoMovimento()

        oParametros(1).Campo = "CodMovMto"
        oParametros(1).Tipo = DbType.String
        ' Code "I" marks the movement as coming from an inventory count.
        oParametros(1).Valor = "I"

        oParametros(2).Campo = "DatMovMto"
        oParametros(2).Tipo = DbType.DateTime
        oParametros(2).Valor = dtDatMovMto

        oParametros(3).Campo = "UltInvTar"
        oParametros(3).Tipo = DbType.Double
        oParametros(3).Valor = iUltInvTar

        oParametros(4).Campo = "CodArmaze"
        oParametros(4).Tipo = DbType.String
        oParametros(4).Valor = sCodArmaze

        oParametros(5).Campo = "CodArtigo"
        oParametros(5).Tipo = DbType.String
        oParametros(5).Valor = sCodArtigo

        oParametros(6).Campo = "CodLotArt"
        oParametros(6).Tipo = DbType.String
        oParametros(6).Valor = sCodLotArt

        oParametros(7).Campo = "QtdMovMto"
        oParametros(7).Tipo = DbType.Double
        oParametros(7).Valor = dQtdMovMto

        oParametros(8).Campo = "CstMovMto"
        oParametros(8).Tipo = DbType.Double
        oParametros(8).Valor = dValMovMto

        oParametros(9).Campo = "QtdTotArt"
        oParametros(9).Tipo = DbType.Double
        ' Stores the computed total as the article's balance after this movement.
        oParametros(9).Valor = dQtdTotArt

        oParametros(10).Campo = "FlgCnsLid"
        oParametros(10).Tipo = DbType.Boolean
        ' Inserted as already consolidated, so later "latest consolidated balance" queries by date
        ' can pick this row up.
        oParametros(10).Valor = True

        oParametros(11).Campo = "CodFunCri"
        oParametros(11).Tipo = DbType.String
        oParametros(11).Valor = Utilizador.CodFuncionario

        oParametros(12).Campo = "DatCriado"
        oParametros(12).Tipo = DbType.DateTime
        oParametros(12).Valor = Now

        If BDInserir("Movimentos", oParametros) Then : Return sCodArtigo
        Else : Return ""
        End If
    End Function

#End Region
End Class
