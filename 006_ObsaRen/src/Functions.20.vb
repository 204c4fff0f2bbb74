' Rebuilds an item's stock balance and average cost in one warehouse by replaying its consolidated
' movements in date order. Each movement whose stored running totals differ from the replayed ones
' is corrected. ConsolidarArtigo covers every lot of the item at once and keeps a per-lot quantity
' and cost list. It then writes the balance, average cost, sale price or margin, and the last
' entry, exit and inventory ids to the item row, and can also recompute a cross-warehouse cost.
' ConsolidarArtigoLote repeats the replay for a single lot and writes only that lot's balance and
' cost. Two small helpers count regular-expression matches in a string.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports System.Text.RegularExpressions
Imports CrystalDecisions.Shared
Imports WinCtrl
Imports System.DirectoryServices.AccountManagement
Imports System.Linq.Enumerable
Imports System.Transactions

Partial Public Class Functions

    ''' <summary>
    ''' Runs in four steps. It reads the item's pricing settings, or inserts a default row. It
    ''' replays the movements. It derives the sale price or margin. It writes the item row, and
    ''' optionally the master cost. The replay is cumulative, so every movement's stored totals
    ''' depend on all earlier movements for the item in this warehouse, in any lot.
    ''' </summary>
    Public Sub ConsolidarArtigo(ByVal CodArmazem As String, ByVal CodArtigo As String)

        Dim SQL As String = String.Empty
        Dim CtoArtigo As Double = 0
        Dim QtdArtigo As Double = 0
        Dim FlgLot As Boolean = False
        ' Holds the item's FlgPctPrc setting, which defaults to True. When True, the sale price is
        ' derived from cost and margin. When False, the margin is derived from the stored price.
        Dim FlgCnsLid As Boolean = True
        Dim BlnNullQtd As Boolean = False
        Dim ListaLotes As New List(Of ArtigoLote)
        Dim ManterCusto As Boolean = True
        Dim PctArtigo As Double = 0
        Dim Campos(7) As Param
        Dim CamposSaldo(0) As Param
        Dim PrcArtigoSelect As Double = 0
        ' Supplies the database engine name, the ManterCustoArtigo setting and the
        ' ActualizarCustoMestreArtigos switch used below.
        Dim Prop As New Properties With {.Produto = Produto}
        ' Result, ResultEntrada and ResultSaida end up holding the id of the last inventory, entry
        ' and exit movement in replay order. The value -1 means none was seen, and it is later
        ' written as "".
        Dim Result As Integer = -1
        Dim ResultEntrada As Integer = -1
        Dim ResultSaida As Integer = -1
        Dim ValTotArt As Double = 0

        ' Reads the lot-tracking flag and the pricing settings for this item in this warehouse.
        ' These decide the join condition and the final price step.
        SQL = "SELECT CodArtigo, FlgArtLot, FlgPctPrc, PctArtigo, PrcArtigo FROM Artigos " &
            "WHERE CodArmaze = '" & FixString(CodArmazem) & "' " &
            "AND CodArtigo = '" & FixString(CodArtigo) & "'"

        Using ds As DataSet = BDSelect(SQL)

            If ds.Tables.Count <> 0 Then

                ' No item row yet, so one is created with FlgPctPrc True and a zero margin and
                ' price. The local flags keep their defaults (no lots, derive price, margin 0),
                ' and the replay still runs against the new row.
                If ds.Tables(0).Rows.Count = 0 Then

                    'INSERE REGISTO CASO NÃO EXISTA
                    Campos(0).Campo = "CodArtigo"
                    Campos(0).Tipo = System.Data.DbType.String
                    Campos(0).Valor = CodArtigo
                    Campos(1).Campo = "CodArmaze"
                    Campos(1).Tipo = System.Data.DbType.String
                    Campos(1).Valor = CodArmazem
                    Campos(2).Campo = "FlgPctPrc"
                    Campos(2).Tipo = System.Data.DbType.Boolean
                    Campos(2).Valor = True
                    Campos(3).Campo = "PctArtigo"
                    Campos(3).Tipo = System.Data.DbType.Double
                    Campos(3).Valor = 0
                    Campos(4).Campo = "PrcArtigo"
                    Campos(4).Tipo = System.Data.DbType.Double
                    Campos(4).Valor = 0
                    Campos(5).Campo = "UltEntrda"
                    Campos(5).Tipo = System.Data.DbType.Double
                    ' The three last-movement references start as "", the same value the final
                    ' update writes when no movement of that kind exists.
                    Campos(5).Valor = ""
                    Campos(6).Campo = "UltAptReg"
                    Campos(6).Tipo = System.Data.DbType.Double
                    Campos(6).Valor = ""
                    Campos(7).Campo = "UltInvTar"
                    Campos(7).Tipo = System.Data.DbType.Double
                    Campos(7).Valor = ""

                    BDInserir("Artigos", Campos)

                Else

                    ' The columns are read in order, so if one read throws, the values read before
                    ' it are kept and the rest stay at their defaults.
                    Try

                        Dim row As DataRow

                        row = ds.Tables(0).Rows(0)
                        FlgLot = If(row.IsNull("FlgArtLot"), False, CBool(row.Item("FlgArtLot")))
                        FlgCnsLid = If(row.IsNull("FlgPctPrc"), True, CBool(row.Item("FlgPctPrc")))
                        PctArtigo = If(row.IsNull("PctArtigo"), 0, CDbl(row.Item("PctArtigo")))
                        PrcArtigoSelect = If(row.IsNull("PrcArtigo"), 0, CDbl(row.Item("PrcArtigo")))

                        row = Nothing

                    Catch ex As Exception

                    End Try

                End If
            End If

            ds.Clear()

        End Using

        ' Builds the consolidated-only filter in the engine's own boolean form: True for Jet and 1
        ' for SQL Server. It is held in SQL for a moment and spliced into the movement query
        ' below.
        If Prop.MotorBD = "JET" Then
            SQL = "AND Movimentos.FlgCnsLid = True "
        ElseIf Prop.MotorBD = "SQL" Then
            SQL = "AND Movimentos.FlgCnsLid = 1 "
        End If

        ' Left-joins each movement to its inventory line so that an inventory movement carries the
        ' counted quantity and cost. The lot code joins too only when the item is lot-tracked. The
        ' ordering by date and then by id makes the replay chronological, with same-day movements
        ' taken in id order.
        SQL = "SELECT Movimentos.UltMovMto, Movimentos.CodMovMto, Movimentos.QtdMovMto, Movimentos.CstMovMto, " &
            "Movimentos.QtdTotArt, Movimentos.CstTotArt, Movimentos.CodLotArt, " &
            "Movimentos.ValTotArt, It_Inventario.QtdInvtar, It_Inventario.CstInvtar, It_Inventario.UltInvTar " &
            "FROM (Movimentos " _
            & "LEFT JOIN It_Inventario " _
            & "ON Movimentos.UltInvTar = It_Inventario.UltInvTar AND Movimentos.CodArtigo = It_Inventario.CodArtigo " & If(FlgLot = True, "AND Movimentos.CodLotArt = It_Inventario.CodLotArt", "") & ") " _
            & "WHERE Movimentos.CodArmaze = '" & FixString(CodArmazem) & "' " _
            & "AND Movimentos.CodArtigo = '" & FixString(CodArtigo) & "' " &
            SQL &
            "ORDER BY Movimentos.DatMovMto, Movimentos.UltMovMto"

        Using ds As DataSet = BDSelect(SQL)

            If ds.Tables.Count <> 0 Then

                Try

                    If ds.Tables(0).Rows.Count() <> 0 Then

                        ' The cost-retention setting is read only when there are movements. With
                        ' none, it stays True and the totals stay 0.
                        ManterCusto = Prop.ManterCustoArtigo

                    End If

                    For Each row As DataRow In ds.Tables(0).Rows

                        Dim ArtigoLote As New ArtigoLote
                        ' Lots are kept apart by lot code so each keeps its own running quantity
                        ' and cost. The item totals are always the sum over every lot seen so far,
                        ' so lots not in this row still count. A null lot code is the lot "", as below.
                        ArtigoLote = ListaLotes.FirstOrDefault(Function(X) X.CodLote = If(row.IsNull("CodLotArt"), "", row.Item("CodLotArt")))

                        If ArtigoLote Is Nothing Then

                            ArtigoLote = New ArtigoLote With {
                                .CodLote = If(Not row.IsNull("CodLotArt") AndAlso row.Item("CodLotArt") <> "", row.Item("CodLotArt"), "")
                            }
                            ListaLotes.Add(ArtigoLote)

                        End If

                        ' An inventory movement replaces the lot's running quantity and cost with
                        ' the counted values instead of adding to them.
                        If Not row.IsNull("CodMovMto") AndAlso row.Item("CodMovMto").ToString.ToUpper = "I" Then

                            Result = If(Not row.IsNull("UltMovMto"), row.Item("UltMovMto"), -1)

                            ' If the movement has no matching inventory line (null counted
                            ' values), only its id is recorded and the running totals are left as
                            ' they were.
                            If Not row.IsNull("QtdInvTar") AndAlso Not row.IsNull("CstInvTar") Then

                                Dim SldArtigoLote As Double = 0
                                ArtigoLote.QtdLote = CDbl(row.Item("QtdInvTar"))
                                ArtigoLote.CstLote = CDbl(row.Item("CstInvTar"))

                                ' Example: lot A counted at 10 units at 2 and lot B standing at 5
                                ' units at 4 give a balance of 15, a value of 20 + 20 = 40 and an
                                ' average cost of 2.667. When the total is zero, the cost falls
                                ' back to this lot's counted cost.
                                SldArtigoLote = ListaLotes.Select(Function(X) X.QtdLote).Sum
                                ValTotArt = ListaLotes.Select(Function(X) X.QtdLote * X.CstLote).Sum

                                CtoArtigo = If(SldArtigoLote <> 0, ValTotArt / SldArtigoLote, CDbl(row.Item("CstInvTar")))
                                ' Every stored column is compared with the recomputed value, and
                                ' any null or mismatch flags the movement for rewriting. The
                                ' expected QtdMovMto is the adjustment, meaning the counted total
                                ' minus the total before the count. For example, 12 before and 15
                                ' counted give 3.
                                BlnNullQtd = False

                                If row.IsNull("QtdTotArt") Then
                                    BlnNullQtd = True
                                ElseIf SldArtigoLote <> row.Item("QtdTotArt") Then
                                    BlnNullQtd = True
                                ElseIf row.IsNull("CstMovMto") Then
                                    BlnNullQtd = True
                                ElseIf CDbl(row.Item("CstInvTar")) <> row.Item("CstMovMto") Then
                                    BlnNullQtd = True
                                ElseIf row.IsNull("ValTotArt") Then
                                    BlnNullQtd = True
                                ElseIf ValTotArt <> row.Item("ValTotArt") Then
                                    BlnNullQtd = True
                                ElseIf row.IsNull("QtdMovMto") Then
                                    BlnNullQtd = True
                                ElseIf SldArtigoLote - QtdArtigo <> row.Item("QtdMovMto") Then
                                    BlnNullQtd = True
                                ElseIf row.IsNull("CstTotArt") Then
                                    BlnNullQtd = True
                                ElseIf CtoArtigo <> CDbl(row.Item("CstTotArt")) Then
                                    BlnNullQtd = True
                                End If

                                If BlnNullQtd AndAlso Not row.IsNull("UltMovMto") Then

                                    Dim CamposStock(4) As Param
                                    CamposStock(0).Campo = "QtdMovMto"
                                    CamposStock(0).Tipo = System.Data.DbType.Double
                                    ' QtdArtigo still holds the pre-count total here, because it
                                    ' is only moved to the counted total after this block.
                                    CamposStock(0).Valor = SldArtigoLote - QtdArtigo
                                    CamposStock(1).Campo = "CstMovMto"
                                    CamposStock(1).Tipo = System.Data.DbType.Double
                                    CamposStock(1).Valor = row.Item("CstInvTar")
                                    CamposStock(2).Campo = "QtdTotArt"
                                    CamposStock(2).Tipo = System.Data.DbType.Double
                                    CamposStock(2).Valor = SldArtigoLote
                                    CamposStock(3).Campo = "CstTotArt"
                                    CamposStock(3).Tipo = System.Data.DbType.Double
                                    CamposStock(3).Valor = CtoArtigo
                                    CamposStock(4).Campo = "ValTotArt"
                                    CamposStock(4).Tipo = System.Data.DbType.Double
                                    CamposStock(4).Valor = ValTotArt

                                    ' The inventory line is touched only when the movement update
                                    ' reports success. Its SldExsArt receives the pre-count total,
                                    ' which is the balance the system held when the count was
                                    ' taken.
                                    If BDActualizar("Movimentos", CamposStock, "UltMovMto = " & row.Item("UltMovMto")) Then

                                        If Not row.IsNull("UltInvTar") Then

                                            Dim CamposStockInv(0) As Param
                                            CamposStockInv(0).Campo = "SldExsArt"
                                            CamposStockInv(0).Tipo = System.Data.DbType.Double
                                            CamposStockInv(0).Valor = QtdArtigo
                                            ' An empty lot code matches inventory lines whose lot
                                            ' is either null or empty, mirroring how a null lot
                                            ' was folded into "" above.
                                            SQL = "CodArtigo = '" & FixString(CodArtigo) & "' AND UltInvTar = " & row.Item("UltInvTar") & " AND " &
                                                If(ArtigoLote.CodLote <> "", "CodLotArt = '" & FixString(ArtigoLote.CodLote) & "'", "(CodLotArt IS NULL OR CodLotArt = '')")

                                            BDActualizar("It_Inventario", CamposStockInv, SQL)

                                        End If

                                    End If

                                End If

                                ' From here on, the counted total is the base for the next
                                ' adjustment and for later entries and exits.
                                QtdArtigo = SldArtigoLote

                            End If

                        Else

                            ' Entry and exit codes only update the last-movement ids. Every
                            ' non-inventory row goes through the same weighted-average step below,
                            ' so the sign of QtdMovMto alone decides whether stock rises or falls.
                            If Not row.IsNull("CodMovMto") AndAlso row.Item("CodMovMto").ToString.ToUpper = "E" Then

                                ResultEntrada = If(Not row.IsNull("UltMovMto"), row.Item("UltMovMto"), -1)

                            ElseIf Not row.IsNull("CodMovMto") AndAlso row.Item("CodMovMto").ToString.ToUpper = "S" Then

                                ResultSaida = If(Not row.IsNull("UltMovMto"), row.Item("UltMovMto"), -1)

                            End If

                            ' Rows lacking a quantity or a cost still update the ids, but they
                            ' leave the running totals and their own stored totals untouched.
                            If Not row.IsNull("QtdMovMto") AndAlso Not row.IsNull("CstMovMto") Then

                                ' Weighted average over the lot. With 10 units at 2, an entry of 5
                                ' at 5 gives (20 + 25) / 15 = 3. An exit of -4 at 3 from 15 at 3
                                ' gives (45 - 12) / 11 = 3, so the cost is unchanged. When the
                                ' lot's quantity would reach zero, the cost is kept or reset to 0
                                ' according to ManterCusto.
                                If Convert.ToDecimal(ArtigoLote.QtdLote + row.Item("QtdMovMto")) <> 0 Then
                                    ArtigoLote.CstLote = ((ArtigoLote.QtdLote * ArtigoLote.CstLote) + (CDbl(row.Item("QtdMovMto")) * CDbl(row.Item("CstMovMto")))) / (ArtigoLote.QtdLote + CDbl(row.Item("QtdMovMto")))
                                Else
                                    ArtigoLote.CstLote = If(ManterCusto = True, ArtigoLote.CstLote, 0)
                                End If

                                ' The new quantity is stored after a round trip through Decimal,
                                ' and the zero test above uses the same conversion of the same
                                ' sum.
                                ArtigoLote.QtdLote = Convert.ToDouble(Convert.ToDecimal(ArtigoLote.QtdLote + CDbl(row.Item("QtdMovMto"))))

                                QtdArtigo = ListaLotes.Select(Function(X) X.QtdLote).Sum
                                ValTotArt = ListaLotes.Select(Function(X) X.QtdLote * X.CstLote).Sum

                                ' With a zero total and ManterCusto True, CtoArtigo keeps the
                                ' previous value, so an emptied item retains its last average
                                ' cost.
                                If QtdArtigo <> 0 Then
                                    CtoArtigo = (ValTotArt / QtdArtigo)
                                ElseIf ManterCusto = False Then
                                    CtoArtigo = 0
                                End If

                                ' Only the running totals are checked here, because the movement's
                                ' own quantity and cost are source data and are never rewritten
                                ' for these rows.
                                BlnNullQtd = False

                                If row.IsNull("QtdTotArt") Then
                                    BlnNullQtd = True
                                ElseIf QtdArtigo <> CDbl(row.Item("QtdTotArt")) Then
                                    BlnNullQtd = True
                                ElseIf row.IsNull("ValTotArt") Then
                                    BlnNullQtd = True
                                ElseIf ValTotArt <> CDbl(row.Item("ValTotArt")) Then
                                    BlnNullQtd = True
                                ElseIf row.IsNull("CstTotArt") Then
                                    BlnNullQtd = True
                                ElseIf CtoArtigo <> CDbl(row.Item("CstTotArt")) Then
                                    BlnNullQtd = True
                                End If

                                If BlnNullQtd AndAlso Not row.IsNull("UltMovMto") Then

                                    Dim CamposStock(2) As Param
                                    CamposStock(0).Campo = "QtdTotArt"
                                    CamposStock(0).Tipo = System.Data.DbType.Double
                                    CamposStock(0).Valor = QtdArtigo
                                    CamposStock(1).Campo = "CstTotArt"
                                    CamposStock(1).Tipo = System.Data.DbType.Double
                                    CamposStock(1).Valor = CtoArtigo
                                    CamposStock(2).Campo = "ValTotArt"
                                    CamposStock(2).Tipo = System.Data.DbType.Double
                                    CamposStock(2).Valor = ValTotArt

                                    BDActualizar("Movimentos", CamposStock, "UltMovMto = " & row.Item("UltMovMto"))

                                End If

                            End If

                        End If

                    Next

                Catch ex As Exception

                    ' The replay stopped part-way, so its stock and cost are not written as the
                    ' item's.
                    With New Erro With {.Produto = Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                    Exit Sub

                End Try

            End If

            ds.Clear()

        End Using

        ListaLotes.Clear()

        ' Example: a cost of 3 and a margin of 20 give a price of 3.6. In the other mode, a price
        ' of 3.6 over a cost of 3 gives a margin of 20. A zero cost leaves the stored margin as it
        ' was.
        If FlgCnsLid = True Then
            PrcArtigoSelect = CtoArtigo * (1 + PctArtigo / 100)
        Else
            If CtoArtigo <> 0 Then PctArtigo = ((PrcArtigoSelect / CtoArtigo) - 1) * 100
        End If

        ' Campos is reused from the insert, and all eight slots are overwritten. The previous
        ' contents do not leak into this update.
        Campos(0).Campo = "SldExsArt"
        Campos(0).Tipo = System.Data.DbType.Double
        Campos(0).Valor = QtdArtigo
        Campos(1).Campo = "CstMedArt"
        Campos(1).Tipo = System.Data.DbType.Double
        Campos(1).Valor = CtoArtigo
        Campos(2).Campo = "FlgPctPrc"
        Campos(2).Tipo = System.Data.DbType.Boolean
        Campos(2).Valor = FlgCnsLid
        Campos(3).Campo = "PctArtigo"
        Campos(3).Tipo = System.Data.DbType.Double
        Campos(3).Valor = PctArtigo
        Campos(4).Campo = "PrcArtigo"
        Campos(4).Tipo = System.Data.DbType.Double
        Campos(4).Valor = PrcArtigoSelect
        Campos(5).Campo = "UltEntrda"
        Campos(5).Tipo = System.Data.DbType.Double
        ' Unseen movement kinds (-1) are written as "", matching the values given to a newly
        ' inserted row.
        Campos(5).Valor = If(ResultEntrada <> -1, ResultEntrada, "")
        Campos(6).Campo = "UltAptReg"
        Campos(6).Tipo = System.Data.DbType.Double
        Campos(6).Valor = If(ResultSaida <> -1, ResultSaida, "")
        Campos(7).Campo = "UltInvTar"
        Campos(7).Tipo = System.Data.DbType.Double
        Campos(7).Valor = If(Result <> -1, Result, "")

        BDActualizar("Artigos", Campos, "CodArmaze = '" & FixString(CodArmazem) & "' AND CodArtigo = '" & FixString(CodArtigo) & "'")

        ' Recomputes the master cost as the quantity-weighted average of this item's rows across
        ' all warehouses. For example, 10 at 2 and 30 at 4 give (20 + 120) / 40 = 3.5.
        If Prop.ActualizarCustoMestreArtigos = True Then

            ' The accumulators are reused for the cross-warehouse sums, so they must start from
            ' zero.
            QtdArtigo = 0
            ValTotArt = 0
            CtoArtigo = 0

            ' The ascending cost order matters only for the fallback below. The last zero-stock
            ' row with a nonzero cost, which is the highest such cost, is the one kept.
            Using lote As DataSet = BDSelect("SELECT SldExsArt, CstMedArt FROM Artigos WHERE CodArtigo = '" & FixString(CodArtigo) & "' ORDER BY CstMedArt")

                If lote.Tables.Count <> 0 Then

                    Try

                        For Each r As DataRow In lote.Tables(0).Rows

                            If Not r.IsNull("SldExsArt") And Not r.IsNull("CstMedArt") Then

                                QtdArtigo += CDbl(r.Item("SldExsArt"))
                                ValTotArt += CDbl(r.Item("SldExsArt")) * CDbl(r.Item("CstMedArt"))
                                If (CDbl(r.Item("SldExsArt")) = 0 And CDbl(r.Item("CstMedArt")) <> 0) Then

                                    CtoArtigo = CDbl(r.Item("CstMedArt"))

                                End If

                            End If

                        Next

                    Catch ex As Exception

                    End Try

                End If

                lote.Clear()

            End Using

            CamposSaldo(0).Campo = "CstMedArt"
            CamposSaldo(0).Tipo = System.Data.DbType.Double
            ' When the combined stock is zero, the fallback cost from a zero-stock warehouse is
            ' used. If there is none, the cost is 0.
            CamposSaldo(0).Valor = If(QtdArtigo <> 0, ValTotArt / QtdArtigo, CtoArtigo)

            Call BDActualizar("MestreArtigos", CamposSaldo, "CodArtigo = '" & FixString(CodArtigo) & "'")

        End If

    End Sub

    ''' <summary>
    ''' Replays one lot's movements from MovLotes with the same inventory-reset and weighted-average
    ''' rules. It corrects each movement's stored totals and writes the lot's balance and cost to
    ''' Lotes. Prices, margins and last-movement ids are not touched, and no inventory line is
    ''' updated.
    ''' </summary>
    Public Sub ConsolidarArtigoLote(ByVal CodArmazem As String, ByVal CodArtigo As String, ByVal CodLote As String)

        Dim SQL As String = String.Empty
        Dim CtoArtigo As Double = 0
        Dim QtdArtigo As Double = 0
        Dim BlnNullQtd As Boolean
        ' A single running lot is enough here because the query is restricted to one lot code.
        Dim ArtigoLote As New ArtigoLote
        Dim ManterCusto As Boolean = True
        Dim Campos(1) As Param
        Dim Campos2(2) As Param
        Dim Campos3(4) As Param
        Dim Prop As New Properties With {.Produto = Produto}

        ' Same engine-specific consolidated filter as in ConsolidarArtigo, spliced into the query
        ' below.
        If Prop.MotorBD = "JET" Then
            SQL = "AND MovLotes.FlgCnsLid = True "
        ElseIf Prop.MotorBD = "SQL" Then
            SQL = "AND MovLotes.FlgCnsLid = 1 "
        End If

        ' The lot code is always part of the inventory join here. An inventory movement therefore
        ' only picks up the count for this exact lot.
        SQL = "SELECT MovLotes.UltMovLot, MovLotes.CodMovMto, MovLotes.QtdMovMto, MovLotes.CstMovMto, " &
              "MovLotes.QtdTotArt, MovLotes.CstTotArt, MovLotes.ValTotArt, It_Inventario.QtdInvtar, It_Inventario.CstInvtar, It_Inventario.UltInvTar " &
              "FROM (MovLotes LEFT JOIN It_Inventario ON MovLotes.UltInvTar = It_Inventario.UltInvTar AND MovLotes.CodArtigo = It_Inventario.CodArtigo " &
              "AND MovLotes.CodLotArt = It_Inventario.CodLotArt) WHERE MovLotes.CodArmaze = '" & FixString(CodArmazem) & "' AND MovLotes.CodArtigo = '" & FixString(CodArtigo) & "' " &
              "AND MovLotes.CodLotArt = '" & FixString(CodLote) & "' " &
              SQL &
              "ORDER BY MovLotes.DatMovMto, MovLotes.UltMovLot"

        Using ds As DataSet = BDSelect(SQL)

            If ds.Tables.Count <> 0 Then

                Try

                    If ds.Tables(0).Rows.Count() <> 0 Then

                        ManterCusto = Prop.ManterCustoArtigo

                    End If

                    For Each row As DataRow In ds.Tables(0).Rows

                        ' With a single lot, the count sets the totals directly, and the average
                        ' cost equals the counted cost whenever the counted quantity is nonzero.
                        If Not row.IsNull("CodMovMto") AndAlso row.Item("CodMovMto").ToString.ToUpper = "I" Then
                            If Not row.IsNull("QtdInvTar") AndAlso Not row.IsNull("CstInvTar") Then

                                Dim SldArtigoLote As Double = CDbl(row.Item("QtdInvTar"))
                                ArtigoLote.QtdLote = CDbl(row.Item("QtdInvTar"))
                                ArtigoLote.CstLote = CDbl(row.Item("CstInvTar"))
                                Dim TotalSldArtigoLote As Double = CDbl(row.Item("QtdInvTar")) * CDbl(row.Item("CstInvTar"))
                                CtoArtigo = If(SldArtigoLote <> 0, TotalSldArtigoLote / SldArtigoLote, CDbl(row.Item("CstInvTar")))
                                BlnNullQtd = False
                                If row.IsNull("QtdTotArt") Then
                                    BlnNullQtd = True
                                ElseIf SldArtigoLote <> CDbl(row.Item("QtdTotArt")) Then
                                    BlnNullQtd = True
                                ElseIf row.IsNull("CstMovMto") Then
                                    BlnNullQtd = True
                                ElseIf CDbl(row.Item("CstInvTar")) <> CDbl(row.Item("CstMovMto")) Then
                                    BlnNullQtd = True
                                ElseIf row.IsNull("ValTotArt") Then
                                    BlnNullQtd = True
                                ElseIf TotalSldArtigoLote <> CDbl(row.Item("ValTotArt")) Then
                                    BlnNullQtd = True
                                ElseIf row.IsNull("QtdMovMto") Then
                                    BlnNullQtd = True
                                ElseIf SldArtigoLote - QtdArtigo <> CDbl(row.Item("QtdMovMto")) Then
                                    BlnNullQtd = True
                                ElseIf row.IsNull("CstTotArt") Then
                                    BlnNullQtd = True
                                ElseIf CtoArtigo <> CDbl(row.Item("CstTotArt")) Then
                                    BlnNullQtd = True
                                End If

                                If BlnNullQtd AndAlso Not row.IsNull("UltMovLot") Then

                                    Campos3(0).Campo = "QtdMovMto"
                                    Campos3(0).Tipo = System.Data.DbType.Double
                                    Campos3(0).Valor = SldArtigoLote - QtdArtigo
                                    Campos3(1).Campo = "CstMovMto"
                                    Campos3(1).Tipo = System.Data.DbType.Double
                                    Campos3(1).Valor = row.Item("CstInvTar")
                                    Campos3(2).Campo = "QtdTotArt"
                                    Campos3(2).Tipo = System.Data.DbType.Double
                                    Campos3(2).Valor = SldArtigoLote
                                    Campos3(3).Campo = "CstTotArt"
                                    Campos3(3).Tipo = System.Data.DbType.Double
                                    Campos3(3).Valor = CtoArtigo
                                    Campos3(4).Campo = "ValTotArt"
                                    Campos3(4).Tipo = System.Data.DbType.Double
                                    Campos3(4).Valor = TotalSldArtigoLote

                                    BDActualizar("MovLotes", Campos3, "UltMovLot = " & row.Item("UltMovLot"))

                                End If

                                ' The counted quantity becomes the base for the next movements and
                                ' for any later count's adjustment.
                                QtdArtigo = SldArtigoLote

                            End If
                        Else
                            If Not row.IsNull("QtdMovMto") AndAlso Not row.IsNull("CstMovMto") Then

                                ' Same weighted average as the item replay, applied to this lot
                                ' only. On a zero resulting quantity, the cost is kept or zeroed
                                ' by ManterCusto.
                                If Convert.ToDecimal(ArtigoLote.QtdLote + CDbl(row.Item("QtdMovMto"))) <> 0 Then
                                    ArtigoLote.CstLote = ((ArtigoLote.QtdLote * ArtigoLote.CstLote) + (CDbl(row.Item("QtdMovMto")) * CDbl(row.Item("CstMovMto")))) / (ArtigoLote.QtdLote + CDbl(row.Item("QtdMovMto")))
                                Else
                                    ArtigoLote.CstLote = If(ManterCusto = True, ArtigoLote.CstLote, 0)
                                End If

                                ArtigoLote.QtdLote = Convert.ToDouble(Convert.ToDecimal(ArtigoLote.QtdLote + CDbl(row.Item("QtdMovMto"))))
                                QtdArtigo = ArtigoLote.QtdLote
                                ' The value is recomputed per row from the lot's own quantity and
                                ' cost, since there are no other lots to sum.
                                Dim ValTotArt As Double = ArtigoLote.QtdLote * ArtigoLote.CstLote
                                If QtdArtigo <> 0 Then
                                    CtoArtigo = (ValTotArt / QtdArtigo)
                                Else
                                    If ManterCusto = False Then
                                        CtoArtigo = 0
                                    End If
                                End If
                                BlnNullQtd = False
                                If row.IsNull("QtdTotArt") Then
                                    BlnNullQtd = True
                                ElseIf QtdArtigo <> CDbl(row.Item("QtdTotArt")) Then
                                    BlnNullQtd = True
                                ElseIf row.IsNull("ValTotArt") Then
                                    BlnNullQtd = True
                                ElseIf ValTotArt <> CDbl(row.Item("ValTotArt")) Then
                                    BlnNullQtd = True
                                ElseIf row.IsNull("CstTotArt") Then
                                    BlnNullQtd = True
                                ElseIf CtoArtigo <> CDbl(row.Item("CstTotArt")) Then
                                    BlnNullQtd = True
                                End If

                                If BlnNullQtd AndAlso Not row.IsNull("UltMovLot") Then

                                    Campos2(0).Campo = "QtdTotArt"
                                    Campos2(0).Tipo = System.Data.DbType.Double
                                    Campos2(0).Valor = QtdArtigo
                                    Campos2(1).Campo = "CstTotArt"
                                    Campos2(1).Tipo = System.Data.DbType.Double
                                    Campos2(1).Valor = CtoArtigo
                                    Campos2(2).Campo = "ValTotArt"
                                    Campos2(2).Tipo = System.Data.DbType.Double
                                    Campos2(2).Valor = ValTotArt

                                    BDActualizar("MovLotes", Campos2, "UltMovLot = " & row.Item("UltMovLot"))

                                End If
                            End If
                        End If
                    Next

                Catch ex As Exception

                    ' A failure shows the message and returns before Lotes is written, so the lot
                    ' keeps its previous balance and cost.
                    With New Erro With {.Produto = Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                    Exit Sub

                End Try
            End If

            ds.Clear()

        End Using

        Campos(0).Campo = "SldExsArt"
        Campos(0).Tipo = System.Data.DbType.Double
        Campos(0).Valor = QtdArtigo
        Campos(1).Campo = "CstMedArt"
        Campos(1).Tipo = System.Data.DbType.Double
        Campos(1).Valor = CtoArtigo

        ' Writes the replayed balance and cost to this warehouse, item and lot. With no movements,
        ' both are written as 0.
        BDActualizar("Lotes", Campos, "CodArmaze = '" & FixString(CodArmazem) & "' AND CodArtigo = '" & FixString(CodArtigo) & "' AND CodLotArt = '" & FixString(CodLote) & "'")

    End Sub

    'Função usada para contar quantas vezes um determinado CARACTER existe numa string
    Public Function CountCharacter(Value As String, Ch As String) As Integer
        ' Ch is used as a regular-expression pattern, and non-overlapping matches are counted. For
        ' example, "a" in "banana" gives 3, while "." in "a.b" also gives 3 because it matches any
        ' character.
        Return New Regex(Ch).Matches(Value).Count
    End Function

    'Função usada para contar o número de palavras que existe numa determinada string
    Public Function CountWords(Value As String) As Integer
        ' Counts runs of non-whitespace characters. For example, "  two  words " gives 2 and an
        ' empty string gives 0.
        Return Regex.Matches(Value, "\S+").Count
    End Function

End Class
