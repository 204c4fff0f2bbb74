' Consolidates the stock transfer whose id is the Tag of the item selected in LVMovimentos, so at
' least one item must be selected. A chain of checks runs first, each skipped once
' ErrosTransferencia is set: whether the transfer is already consolidated, whether its articles
' are inactive or use lot dates that do not fit, whether articles and lots exist, and whether
' there is enough stock. After the user confirms, each 'T' movement is copied into warehouse
' CodArz02_ with values converted between the two warehouses' currencies. The original movement
' becomes a negative outflow, balances in both warehouses are recalculated, and the Transferencias
' row and the list item are updated.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports WindowsControl
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine


Partial Public Class MovArmazem

#Region "Consolidar Transferência"
    ''' <summary>
    ''' Consolidar Transferência
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ConsolidarTransferencia()

        Dim CodArmazemOrigem As String = String.Empty
        Dim NovoCodMovimento As Integer = -1, Consulta As String = String.Empty
        ' F is one ConsolidarArtigo dialog reused for both the article and the lot prompts, so its
        ' CodArmazem, CodArtigo, CodLote and LBErro are set again before each ShowDialog.
        ' IndiceApagar holds the list position of the selected item so that selection can be
        ' restored after the list changes.
        Dim DsArtigo As New DataSet, F As ConsolidarArtigo = New ConsolidarArtigo, IndiceApagar As Integer = 0
        ' The arrays are zero-based with inclusive upper bounds, so Campos has 16 entries (0 to
        ' 15), one per column of the inserted movement. Campos1 holds the two columns updated on
        ' the outgoing movement, and Campos2 holds the single flag set on Transferencias.
        ' ErrosTransferencia is the gate that every later phase checks.
        Dim Campos(15) As Functions.Param, Campos1(1) As Functions.Param, Campos2(0) As Functions.Param, ErrosTransferencia As Boolean = False
        ' TrfJaConsolidada is a reusable buffer that builds each multi-line warning message.
        ' CstCnsMov is scratch space for the currency conversion of each amount column.
        Dim TrfJaConsolidada As String = String.Empty, CstCnsMov As Double = 0

        ' Every .SelectedItems(0).Tag below is the UltTrfcia id of the transfer. It is
        ' concatenated directly into the SQL text as a number.
        With LVMovimentos
            ' Verificar se já foi consolidada a transferência através de outro MovArmazém.
            Using ds = BDSelect("SELECT CodArz02_, FlgCnsLid FROM Transferencias WHERE UltTrfcia = " & .SelectedItems(0).Tag)
                ' When the transfer has no Transferencias row, CodArmazemOrigem stays empty and no
                ' error is raised here. The later existence check then looks for articles in a
                ' warehouse with an empty code.
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        With ds.Tables(0).Rows(0)
                            ' CodArmazemOrigem takes CodArz02_, the same warehouse that receives
                            ' the new movements later, and the check near the end of the stock
                            ' phase uses it.
                            CodArmazemOrigem = If(.IsNull("CodArz02_") = False, .Item("CodArz02_"), "")
                            ' A true FlgCnsLid on the transfer header means the transfer was
                            ' already consolidated, so the process stops before touching any
                            ' movement.
                            If .IsNull("FlgCnsLid") = False AndAlso CType(.Item("FlgCnsLid"), Boolean) = True Then
                                MsgBox(LoadString("F2101"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                ErrosTransferencia = True
                            End If
                        End With
                    Catch ExceptConsolidados As Exception
                        ErrosTransferencia = False
                    End Try
                End If
                ds.Clear()
            End Using

            If ErrosTransferencia = False Then
                ' The flag filter depends on the engine: JET compares the boolean to True, while
                ' SQL compares it to bit 1. With any other MotorBD value the filter text stays
                ' empty.
                If Propriedades.MotorBD = "JET" Then
                    Consulta = "AND NOT FlgCnsLid IS NULL AND FlgCnsLid = True"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Consulta = "AND NOT FlgCnsLid IS NULL AND FlgCnsLid = 1"
                End If

                ' Verificar se já foi consolidada a transferência através de outro armazém.
                Consulta = "SELECT CodArtigo FROM Movimentos WHERE CodMovMto = 'T' AND UltTrfcia = " & .SelectedItems(0).Tag & " " &
                Consulta
                ' This is the second guard: if any 'T' movement of this transfer already carries
                ' FlgCnsLid, the transfer counts as consolidated even though the header flag was
                ' not set.
                Using ds = BDSelect(Consulta)
                    If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                        MsgBox(LoadString("F2101"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        ErrosTransferencia = True
                    End If
                    ds.Clear()
                End Using
            End If


            ' VERIFICAR SE OS ARTIGOS ESTÃO INATIVOS
            If ErrosTransferencia = False Then

                ' LEFT JOINs keep every 'T' movement of the transfer even when it has no Artigos
                ' row in its warehouse or no matching Lotes row. In that case the flag and date
                ' columns come back null, and the null checks below skip those tests.
                Consulta = "SELECT Movimentos.UltMovMto, Movimentos.CodArtigo," &
                    DscParam.DscMestreArtigos(Idioma) & ", Movimentos.DatMovMto, Artigos.FlgArtIna, Artigos.FlgArtLot, Movimentos.CodLotArt, Lotes.DatCriLot, Lotes.DatValLot " &
                    "FROM (((Movimentos LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) " &
                    "LEFT JOIN Artigos ON Movimentos.CodArtigo = Artigos.CodArtigo AND Movimentos.CodArmaze = Artigos.CodArmaze) " &
                    "LEFT JOIN Lotes ON Movimentos.CodArmaze = Lotes.CodArmaze AND Movimentos.CodArtigo = Lotes.CodArtigo AND Movimentos.CodLotArt = Lotes.CodLotArt) " &
                    "WHERE Movimentos.CodMovMto = 'T' AND Movimentos.UltTrfcia = " & .SelectedItems(0).Tag

                Using ds = BDSelect(Consulta)
                    ' A transfer with no 'T' movements at all cannot be consolidated, so F2102 is
                    ' shown and the later phases are skipped.
                    If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count = 0 Then
                        MsgBox(LoadString("F2102"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        ErrosTransferencia = True
                    End If

                    If Not ErrosTransferencia AndAlso ds.Tables.Count <> 0 Then
                        Try
                            For Each Rw As DataRow In ds.Tables(0).Rows
                                ' Each row is checked in order, and the first blocking problem
                                ' ends the loop with Exit For. Rows with a null or empty CodArtigo
                                ' are ignored.
                                If Not Rw.IsNull("CodArtigo") AndAlso Rw("CodArtigo") <> "" Then
                                    ' An inactive article in the movement's warehouse blocks the
                                    ' whole transfer and names the article in the message.
                                    If Not Rw.IsNull("FlgArtIna") AndAlso CType(Rw("FlgArtIna"), Boolean) = True Then
                                        MsgBox(LoadString("F3067") & " (" & Rw("CodArtigo") & ")", MsgBoxStyle.Exclamation, LoadString("F0020"))
                                        ErrosTransferencia = True
                                        Exit For
                                    ElseIf Not Rw.IsNull("FlgArtLot") AndAlso CType(Rw("FlgArtLot"), Boolean) = True AndAlso Not Rw.IsNull("DatMovMto") Then
                                        ' Verificar se a data de criação e a data de validade do lote são válidas
                                        If Not Rw.IsNull("DatCriLot") AndAlso CType(Rw("DatMovMto"), Date) < CType(Rw("DatCriLot"), Date) Then
                                            ' For lot-managed articles, a movement dated before
                                            ' the lot's creation date is a hard stop. For example,
                                            ' a lot created on the 10th and a movement on the 9th
                                            ' gives this message with no option to continue.
                                            TrfJaConsolidada = LoadString("F3404") & Environment.NewLine & Environment.NewLine
                                            TrfJaConsolidada = TrfJaConsolidada & " - " & LoadString("F0045") & ": " & Rw("CodArtigo") &
                                                DscParam.DscMestreArtigos(Rw, Idioma, True) & Environment.NewLine & Environment.NewLine

                                            TrfJaConsolidada = TrfJaConsolidada & " - " & LoadString("F3406") & If(Rw.IsNull("CodLotArt") = False,
                                                                                                   " (" & Rw("CodLotArt") & "): ", ": ") &
                                                    CType(Rw("DatCriLot"), Date).ToString(Propriedades.DateFormat) & Environment.NewLine

                                            ' The movement date is shown with the time added to
                                            ' Propriedades.DateFormat, while the lot dates above
                                            ' use the plain format.
                                            TrfJaConsolidada = TrfJaConsolidada & " - " & LoadString("F3405") & ": " & CType(Rw("DatMovMto"),
                                                                                                   Date).ToString(Propriedades.DateFormat & " HH:mm")
                                            MsgBox(TrfJaConsolidada, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                            ErrosTransferencia = True
                                            Exit For
                                        ElseIf Not Rw.IsNull("DatValLot") AndAlso CType(Rw("DatMovMto"), Date) > DiaCompleto(Rw("DatValLot")) Then
                                            ' The movement date here is later than DiaCompleto of
                                            ' the lot's validity date. Unlike the creation-date
                                            ' case, this is only a warning: F1065 is appended and
                                            ' the user decides.
                                            TrfJaConsolidada = LoadString("F3408") & Environment.NewLine & Environment.NewLine
                                            TrfJaConsolidada = TrfJaConsolidada & " - " & LoadString("F0045") & ": " & Rw("CodArtigo") &
                                                DscParam.DscMestreArtigos(Rw, Idioma, True) & Environment.NewLine & Environment.NewLine

                                            TrfJaConsolidada = TrfJaConsolidada & " - " & LoadString("F3407") & ": " & If(Rw.IsNull("CodLotArt") = False,
                                                                                                   " (" & Rw("CodLotArt") & "): ", ": ") &
                                                    CType(Rw("DatValLot"), Date).ToString(Propriedades.DateFormat) & Environment.NewLine


                                            TrfJaConsolidada = TrfJaConsolidada & " - " & LoadString("F3405") & ": " & CType(Rw("DatMovMto"),
                                                                                                   Date).ToString(Propriedades.DateFormat & " HH:mm")

                                            TrfJaConsolidada = TrfJaConsolidada & Environment.NewLine & Environment.NewLine & LoadString("F1065")
                                            ' DefaultButton2 makes No the default, so just
                                            ' pressing Enter stops the transfer. Yes lets this row
                                            ' continue to the existence checks below.
                                            If MsgBox(TrfJaConsolidada, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.No Then
                                                ErrosTransferencia = True
                                                Exit For
                                            End If
                                        End If
                                    End If

                                    ' Verifica se existe o artigo no Armazém, senão cria-o!
                                    If Not VerificarMovArtigo(Armazem.Tag, Rw("CodArtigo")) Then

                                        ' These checks run only when VerificarMovArtigo reports
                                        ' that the article is missing from Armazem.Tag. The dialog
                                        ' is prefilled with warehouse and article, and the lot is
                                        ' left empty because this is the article-level prompt.
                                        F.CodArmazem = Armazem.Tag
                                        F.CodArtigo = Rw("CodArtigo")
                                        F.CodLote = ""
                                        With F
                                            .LBErro.Text = LoadString("F2958") & Environment.NewLine & Environment.NewLine &
                                                Rw("CodArtigo") &
                                                DscParam.DscMestreArtigos(Rw, Idioma, True)
                                            ' An OK result from the dialog stops the consolidation
                                            ' and leaves ErrosTransferencia set. Any other result
                                            ' carries on with the next checks for this row.
                                            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                                ErrosTransferencia = True
                                                Exit For
                                            End If
                                        End With
                                    End If

                                    If Not Rw.IsNull("FlgArtLot") AndAlso CType(Rw("FlgArtLot"), Boolean) = True AndAlso Not Rw.IsNull("CodLotArt") AndAlso Not Rw("UltMovMto") Then
                                        ' Existe mas não possui o movimento do lote
                                        CriarMovimentoLote(Rw("UltMovMto"))

                                        ' Verifica se existe o lote no Armazém, senão cria-o!
                                        If Not VerificarMovArtigoLote(Armazem.Tag, Rw("CodArtigo"), Rw("CodLotArt")) Then
                                            ' This branch is reached only for lot-managed rows
                                            ' that have a lot code. The same dialog is reused with
                                            ' CodLote filled in to deal with the missing lot.
                                            F.CodArmazem = Armazem.Tag
                                            F.CodArtigo = Rw("CodArtigo")
                                            F.CodLote = Rw("CodLotArt")
                                            With F
                                                .LBErro.Text = LoadString("F3409") & " (" & Rw("CodLotArt") & ")" &
                                                                Environment.NewLine & Environment.NewLine & Rw("CodArtigo") &
                                                                DscParam.DscMestreArtigos(Rw, Idioma, True)
                                                ' When the lot prompt returns OK,
                                                ' ApagarTransferenciaLote runs on the movement
                                                ' before the loop stops. When the lot already
                                                ' exists, the Else branch below makes the same call
                                                ' without stopping.
                                                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                                    ApagarTransferenciaLote(Rw("UltMovMto"))
                                                    ErrosTransferencia = True
                                                    Exit For
                                                End If
                                            End With
                                        Else
                                            ' This runs right after CriarMovimentoLote for the
                                            ' same UltMovMto, once the lot is known to exist in
                                            ' Armazem.Tag.
                                            ApagarTransferenciaLote(Rw("UltMovMto"))
                                        End If

                                    End If
                                End If
                            Next

                        Catch ExceptUltMovMto As Exception
                            ' Any exception while reading or converting a row aborts the transfer
                            ' without showing a message. The user sees only that nothing was
                            ' consolidated.
                            ErrosTransferencia = True
                        End Try
                    End If
                    ds.Clear()

                End Using
            End If


            'VERIFICAR SE EXISTE STOCK NO ARMAZÉM DE ORIGEM PARA CONSOLIDAR A TRANSFERENCIA
            If ErrosTransferencia = False Then
                ' The balances come from the Artigos and Lotes rows of the movement's own
                ' warehouse (Movimentos.CodArmaze). Both are aliased, as SaldoArt and SaldoLote,
                ' so the loop can compare the quantity to the right one.
                Consulta = "SELECT Movimentos.CodArtigo," & DscParam.DscMestreArtigos(Idioma) &
                    ", Movimentos.QtdMovMto, MestreArtigos.UndArtigo, Artigos.SldExsArt AS SaldoArt, Artigos.FlgArtLot, " _
                    & "Movimentos.CodLotArt, Lotes.SldExsArt AS SaldoLote FROM (((Movimentos LEFT JOIN Artigos " _
                    & "ON Movimentos.CodArtigo = Artigos.CodArtigo AND Movimentos.CodArmaze = Artigos.CodArmaze) " _
                    & "LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Lotes " _
                    & "ON Movimentos.CodArmaze = Lotes.CodArmaze AND Movimentos.CodArtigo = Lotes.CodArtigo AND Movimentos.CodLotArt = Lotes.CodLotArt) " _
                    & "WHERE Movimentos.CodMovMto = 'T' AND Movimentos.UltTrfcia = " & .SelectedItems(0).Tag

                Using ds = BDSelect(Consulta)
                    If ds.Tables.Count <> 0 Then
                        Try
                            ' Each row continues to the end even after a failure. The Not
                            ' ErrosTransferencia conditions make sure that only the first shortage
                            ' or missing article is reported.
                            For Each rwCns As DataRow In ds.Tables(0).Rows

                                'Verifica se o artigo tem lote associado
                                If Not rwCns.IsNull("FlgArtLot") AndAlso CType(rwCns.Item("FlgArtLot"), Boolean) = True Then
                                    ' Lot-managed articles are compared with the lot balance. For
                                    ' example, QtdMovMto 10 against SaldoLote 8 gives the F3410
                                    ' message showing both quantities, with the unit added when
                                    ' UndArtigo is not empty. A null balance skips the comparison
                                    ' instead of failing.
                                    If Not rwCns.IsNull("CodArtigo") And Not rwCns.IsNull("QtdMovMto") And Not rwCns.IsNull("SaldoLote") And Not rwCns.IsNull("CodLotArt") _
                                    AndAlso CDbl(rwCns.Item("QtdMovMto")) > CDbl(rwCns.Item("SaldoLote")) AndAlso Not ErrosTransferencia Then

                                        TrfJaConsolidada = LoadString("F3410") & Environment.NewLine & Environment.NewLine &
                                                   " - " & LoadString("F0045") & ": " & rwCns.Item("CodArtigo") & DscParam.DscMestreArtigos(rwCns, Idioma, True)

                                        TrfJaConsolidada = TrfJaConsolidada & " - " & rwCns.Item("QtdMovMto") & If(Not rwCns.IsNull("UndArtigo") AndAlso rwCns.Item("UndArtigo") <> "", " " & rwCns.Item("UndArtigo"), "")
                                        TrfJaConsolidada = TrfJaConsolidada & Environment.NewLine & " - " & LoadString("F3373") & ": " & rwCns.Item("CodLotArt") & " - " & rwCns.Item("SaldoLote")

                                        If Not rwCns.IsNull("UndArtigo") AndAlso rwCns.Item("UndArtigo") <> "" Then
                                            TrfJaConsolidada = TrfJaConsolidada & " " & rwCns.Item("UndArtigo")
                                        End If

                                        MsgBox(TrfJaConsolidada, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                        ErrosTransferencia = True
                                    End If

                                Else
                                    ' Articles without lots are compared with the article balance.
                                    ' A quantity equal to the balance passes, because only a
                                    ' strictly greater quantity is a shortage.
                                    If Not rwCns.IsNull("CodArtigo") And Not rwCns.IsNull("QtdMovMto") And Not rwCns.IsNull("SaldoArt") _
                                    AndAlso CDbl(rwCns.Item("QtdMovMto")) > CDbl(rwCns.Item("SaldoArt")) AndAlso Not ErrosTransferencia Then

                                        TrfJaConsolidada = LoadString("F2103") & Environment.NewLine & Environment.NewLine &
                                                   " - " & rwCns.Item("CodArtigo") & DscParam.DscMestreArtigos(rwCns, Idioma, True)

                                        TrfJaConsolidada = TrfJaConsolidada & " - " & rwCns.Item("QtdMovMto") & If(Not rwCns.IsNull("UndArtigo") AndAlso rwCns.Item("UndArtigo") <> "", rwCns.Item("UndArtigo"), "")

                                        MsgBox(TrfJaConsolidada, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                        ErrosTransferencia = True
                                    End If
                                End If
                                If Not ErrosTransferencia AndAlso Not rwCns.IsNull("CodArtigo") Then
                                    ' The article must also exist in Artigos for CodArmazemOrigem.
                                    ' FixString is applied to both values before they are placed
                                    ' between quotes in the SQL text.
                                    Consulta = "SELECT CodArtigo FROM Artigos WHERE CodArtigo = '" &
                                        FixString(rwCns.Item("CodArtigo")) & "' AND CodArmaze = '" & FixString(CodArmazemOrigem) & "'"
                                    ' DsArtigo is assigned a new DataSet on each row, and only the
                                    ' row count of its first table is checked.
                                    DsArtigo = BDSelect(Consulta)
                                    If DsArtigo.Tables.Count <> 0 Then
                                        If DsArtigo.Tables(0).Rows.Count = 0 Then
                                            TrfJaConsolidada = LoadString("F2631") & ":" & Environment.NewLine & Environment.NewLine &
                                                " - " & rwCns.Item("CodArtigo") & DscParam.DscMestreArtigos(rwCns, Idioma, True)

                                            TrfJaConsolidada = TrfJaConsolidada & Environment.NewLine & Environment.NewLine & LoadString("F3674")
                                            MsgBox(TrfJaConsolidada, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                            ErrosTransferencia = True
                                        End If
                                    End If
                                    DsArtigo.Clear()
                                End If
                            Next
                        Catch ErrSaldoArtigos As Exception
                            ' As in the earlier phase, an exception here blocks consolidation
                            ' without any message.
                            ErrosTransferencia = True
                        End Try
                    End If
                    ds.Clear()
                End Using

            End If


            ' The confirmation runs only when every check passed. DefaultButton2 makes No the
            ' default answer.
            If Not ErrosTransferencia AndAlso MsgBox(LoadString("F2104"), MsgBoxStyle.Question + MsgBoxStyle.YesNo +
                      MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.Yes Then

                ' The Consolidar button and menu item are disabled before DoEvents. While messages
                ' are processed during the long loop, the user cannot start a second consolidation
                ' of the same transfer.
                Cursor = Cursors.WaitCursor : Consolidar.Enabled = False
                ConsolidarMenuItem.Enabled = False : Application.DoEvents()

                'Começar o processo de consolidação se não existir erros:

                If Propriedades.MotorBD = "JET" Then
                    ' The JET form joins Artigos and Artigos1 on the article code only and filters
                    ' the two warehouses in the WHERE clause. A movement whose article has no
                    ' Artigos row in either warehouse is therefore left out. The SQL form puts the
                    ' warehouse conditions in the ON clauses, so such rows remain with null lot
                    ' flags.
                    Consulta = "SELECT Movimentos.UltMovMto, Movimentos.DatMovMto, Movimentos.CodArtigo, Artigos.FlgArtLot AS FlgArtOrigem, Movimentos.CodLotArt, " &
                        "Armazem.CodMoeda_, Moedas.VlrMoeda_, Artigos1.FlgArtLot AS FlgArtDestino, " &
                        "Movimentos.CodLotTrf, Movimentos.QtdMovMto, Movimentos.CstMovMto, Movimentos.ValMovMto, Movimentos.CodTaxIva, Movimentos.ValIvaMov, " &
                        "Movimentos.ValVliMov, Transferencias.CodArz02_, Armazem1.CodMoeda_ AS CodMoedaDestino, Moedas1.VlrMoeda_ AS VlrMoedaDestino " &
                        "FROM (((((((Movimentos LEFT JOIN Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia) LEFT JOIN Artigos " &
                        "ON Movimentos.CodArtigo = Artigos.CodArtigo) LEFT JOIN Armazem ON Movimentos.CodArmaze = Armazem.CodArmaze) " &
                        "LEFT JOIN Moedas ON Armazem.CodMoeda_ = Moedas.CodMoeda_) LEFT JOIN Artigos AS Artigos1 ON Movimentos.CodArtigo = Artigos1.CodArtigo) " &
                        "LEFT JOIN Armazem As Armazem1 ON Transferencias.CodArz02_ = Armazem1.CodArmaze) LEFT JOIN Moedas As Moedas1 ON Armazem1.CodMoeda_ = Moedas1.CodMoeda_) " &
                        "WHERE Movimentos.CodMovMto = 'T' AND Movimentos.UltTrfcia = " & .SelectedItems(0).Tag & " " &
                        "AND Transferencias.CodArz01_ = Artigos.CodArmaze " &
                        "AND Transferencias.CodArz02_ = Artigos1.CodArmaze " &
                        "ORDER BY Movimentos.ItmMovMto"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    ' Artigos gives the lot flag in the sending warehouse (CodArz01_) and Artigos1
                    ' in the receiving one (CodArz02_). Armazem, Moedas and their aliases supply
                    ' each side's currency code and rate for the conversions below. ORDER BY
                    ' ItmMovMto keeps the original line order, so the new movements get their
                    ' codes in that order.
                    Consulta = "SELECT Movimentos.UltMovMto, Movimentos.DatMovMto, Movimentos.CodArtigo, Artigos.FlgArtLot AS FlgArtOrigem, Movimentos.CodLotArt, " &
                        "Armazem.CodMoeda_, Moedas.VlrMoeda_, Artigos1.FlgArtLot AS FlgArtDestino, " &
                        "Movimentos.CodLotTrf, Movimentos.QtdMovMto, Movimentos.CstMovMto, Movimentos.ValMovMto, Movimentos.CodTaxIva,  Movimentos.ValIvaMov, " &
                        "Movimentos.ValVliMov, Transferencias.CodArz02_, Armazem1.CodMoeda_ AS CodMoedaDestino, Moedas1.VlrMoeda_ AS VlrMoedaDestino " &
                        "FROM (((((((Movimentos LEFT JOIN Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia) LEFT JOIN Artigos " &
                        "ON Movimentos.CodArtigo = Artigos.CodArtigo AND Transferencias.CodArz01_ = Artigos.CodArmaze) LEFT JOIN Armazem " &
                        "ON Movimentos.CodArmaze = Armazem.CodArmaze) LEFT JOIN Moedas ON Armazem.CodMoeda_ = Moedas.CodMoeda_) LEFT JOIN Artigos AS Artigos1 " &
                        "ON Movimentos.CodArtigo = Artigos1.CodArtigo AND Transferencias.CodArz02_ = Artigos1.CodArmaze) " &
                        "LEFT JOIN Armazem As Armazem1 ON Transferencias.CodArz02_ = Armazem1.CodArmaze) LEFT JOIN Moedas As Moedas1 ON Armazem1.CodMoeda_ = Moedas1.CodMoeda_) " &
                        "WHERE Movimentos.CodMovMto = 'T' AND Movimentos.UltTrfcia = " & .SelectedItems(0).Tag & " " &
                        "ORDER BY Movimentos.ItmMovMto"
                End If

                Using ds = BDSelect(Consulta)
                    If ds.Tables.Count <> 0 Then
                        Try
                            For Each Rw As DataRow In ds.Tables(0).Rows
                                ' Rows lacking an article or a destination warehouse are skipped
                                ' entirely, so neither a new movement nor an update of the
                                ' original is made for them.
                                If Not Rw.IsNull("CodArtigo") AndAlso Not Rw.IsNull("CodArz02_") Then
                                    ' Each copied movement gets a fresh code from
                                    ' CalcularCódigoMovimento. The same code is passed later to
                                    ' CriarMovimentoLote for the incoming lot.
                                    NovoCodMovimento = CalcularCódigoMovimento()
                                    ' Every entry of Campos is rewritten on each pass, so no value
                                    ' from the previous row carries over into the insert.
                                    Campos(0).Campo = "UltMovMto" : Campos(0).Tipo = DbType.Double
                                    Campos(0).Valor = NovoCodMovimento
                                    Campos(1).Campo = "CodMovMto" : Campos(1).Tipo = DbType.String
                                    Campos(1).Valor = "T"
                                    Campos(2).Campo = "DatMovMto" : Campos(2).Tipo = DbType.DateTime
                                    Campos(2).Valor = Rw.Item("DatMovMto")
                                    Campos(3).Campo = "UltTrfcia" : Campos(3).Tipo = DbType.Double
                                    Campos(3).Valor = .SelectedItems(0).Tag
                                    Campos(4).Campo = "CodArmaze" : Campos(4).Tipo = DbType.String
                                    Campos(4).Valor = Rw.Item("CodArz02_")
                                    Campos(5).Campo = "CodArtigo" : Campos(5).Tipo = DbType.String
                                    Campos(5).Valor = Rw.Item("CodArtigo")
                                    Campos(6).Campo = "CodLotArt" : Campos(6).Tipo = DbType.String
                                    ' The new movement's lot is the transfer's target lot
                                    ' CodLotTrf, not the lot it was taken from (CodLotArt).
                                    Campos(6).Valor = Rw.Item("CodLotTrf")
                                    Campos(7).Campo = "QtdMovMto" : Campos(7).Tipo = DbType.Double
                                    Campos(7).Valor = Rw.Item("QtdMovMto")


                                    ' The amount is copied unchanged when either currency is
                                    ' unknown or both warehouses use the same currency. Otherwise
                                    ' it is divided by the source rate to reach MoedaGlobal and
                                    ' multiplied by the destination rate. For example, 100 at
                                    ' source rate 2 gives 50 in the global currency, and at
                                    ' destination rate 3 that becomes 150.
                                    If Rw.IsNull("CodMoeda_") Or Rw.IsNull("CodMoedaDestino") Then
                                        Campos(8).Valor = Rw("CstMovMto")
                                    ElseIf Not Rw.IsNull("CodMoeda_") AndAlso Not Rw.IsNull("CodMoedaDestino") AndAlso Rw("CodMoeda_") = Rw("CodMoedaDestino") Then
                                        Campos(8).Valor = Rw("CstMovMto")
                                    Else
                                        ' CstCnsMov is reset so that a null amount, or a source
                                        ' rate that is null or zero, stores 0 instead of a value
                                        ' left over from the previous column.
                                        CstCnsMov = 0
                                        If Not Rw.IsNull("CstMovMto") Then
                                            If Rw("CodMoeda_") <> MoedaGlobal Then
                                                If Not Rw.IsNull("VlrMoeda_") AndAlso CDbl(Rw("VlrMoeda_")) <> 0 Then
                                                    CstCnsMov = CDbl(Rw("CstMovMto")) / CDbl(Rw("VlrMoeda_"))
                                                End If
                                            Else
                                                ' When the source currency is already MoedaGlobal,
                                                ' no division is needed. The destination step below
                                                ' still applies its own rate.
                                                CstCnsMov = Rw("CstMovMto")
                                            End If

                                            ' A destination in MoedaGlobal, or one whose rate is
                                            ' null, keeps the amount in the global currency.
                                            If Rw("CodMoedaDestino") <> MoedaGlobal AndAlso Not Rw.IsNull("VlrMoedaDestino") Then
                                                CstCnsMov = CstCnsMov * CDbl(Rw("VlrMoedaDestino"))
                                            End If
                                        End If

                                        Campos(8).Valor = CstCnsMov
                                    End If
                                    Campos(8).Campo = "CstMovMto" : Campos(8).Tipo = DbType.Double

                                    ' ValMovMto follows exactly the same conversion rules as
                                    ' CstMovMto above.
                                    If Rw.IsNull("CodMoeda_") Or Rw.IsNull("CodMoedaDestino") Then
                                        Campos(9).Valor = Rw("ValMovMto")
                                    ElseIf Not Rw.IsNull("CodMoeda_") AndAlso Not Rw.IsNull("CodMoedaDestino") AndAlso Rw("CodMoeda_") = Rw("CodMoedaDestino") Then
                                        Campos(9).Valor = Rw("ValMovMto")
                                    Else
                                        CstCnsMov = 0
                                        If Not Rw.IsNull("ValMovMto") Then
                                            If Rw("CodMoeda_") <> MoedaGlobal Then
                                                If Not Rw.IsNull("VlrMoeda_") AndAlso CDbl(Rw("VlrMoeda_")) <> 0 Then
                                                    CstCnsMov = CDbl(Rw("ValMovMto")) / CDbl(Rw("VlrMoeda_"))
                                                End If
                                            Else
                                                CstCnsMov = Rw("ValMovMto")
                                            End If

                                            If Rw("CodMoedaDestino") <> MoedaGlobal AndAlso Not Rw.IsNull("VlrMoedaDestino") Then
                                                CstCnsMov = CstCnsMov * CDbl(Rw("VlrMoedaDestino"))
                                            End If
                                        End If
                                        Campos(9).Valor = CstCnsMov
                                    End If
                                    Campos(9).Campo = "ValMovMto" : Campos(9).Tipo = DbType.Double

                                    Campos(10).Campo = "CodTaxIva" : Campos(10).Tipo = DbType.Double
                                    Campos(10).Valor = Rw.Item("CodTaxIva")

                                    ' The VAT amount is converted the same way. CodTaxIva is
                                    ' copied unchanged because it is a rate code, not a monetary
                                    ' amount.
                                    If Rw.IsNull("CodMoeda_") Or Rw.IsNull("CodMoedaDestino") Then
                                        Campos(11).Valor = Rw("ValIvaMov")
                                    ElseIf Not Rw.IsNull("CodMoeda_") AndAlso Not Rw.IsNull("CodMoedaDestino") AndAlso Rw("CodMoeda_") = Rw("CodMoedaDestino") Then
                                        Campos(11).Valor = Rw("ValIvaMov")
                                    Else
                                        CstCnsMov = 0
                                        If Not Rw.IsNull("ValIvaMov") Then
                                            If Rw("CodMoeda_") <> MoedaGlobal Then
                                                If Not Rw.IsNull("VlrMoeda_") AndAlso CDbl(Rw("VlrMoeda_")) <> 0 Then
                                                    CstCnsMov = CDbl(Rw("ValIvaMov")) / CDbl(Rw("VlrMoeda_"))
                                                End If
                                            Else
                                                CstCnsMov = Rw("ValIvaMov")
                                            End If

                                            If Rw("CodMoedaDestino") <> MoedaGlobal AndAlso Not Rw.IsNull("VlrMoedaDestino") Then
                                                CstCnsMov = CstCnsMov * CDbl(Rw("VlrMoedaDestino"))
                                            End If
                                        End If
                                        Campos(11).Valor = CstCnsMov
                                    End If
                                    Campos(11).Campo = "ValIvaMov" : Campos(11).Tipo = DbType.Double

                                    ' ValVliMov is the last converted amount and uses the same
                                    ' three cases as the others.
                                    If Rw.IsNull("CodMoeda_") Or Rw.IsNull("CodMoedaDestino") Then
                                        Campos(12).Valor = Rw("ValVliMov")
                                    ElseIf Not Rw.IsNull("CodMoeda_") AndAlso Not Rw.IsNull("CodMoedaDestino") AndAlso Rw("CodMoeda_") = Rw("CodMoedaDestino") Then
                                        Campos(12).Valor = Rw("ValVliMov")
                                    Else
                                        CstCnsMov = 0
                                        If Not Rw.IsNull("ValVliMov") Then
                                            If Rw("CodMoeda_") <> MoedaGlobal Then
                                                If Not Rw.IsNull("VlrMoeda_") AndAlso CDbl(Rw("VlrMoeda_")) <> 0 Then
                                                    CstCnsMov = CDbl(Rw("ValVliMov")) / CDbl(Rw("VlrMoeda_"))
                                                End If
                                            Else
                                                CstCnsMov = Rw("ValVliMov")
                                            End If

                                            If Rw("CodMoedaDestino") <> MoedaGlobal AndAlso Not Rw.IsNull("VlrMoedaDestino") Then
                                                CstCnsMov = CstCnsMov * CDbl(Rw("VlrMoedaDestino"))
                                            End If
                                        End If
                                        Campos(12).Valor = CstCnsMov
                                    End If
                                    Campos(12).Campo = "ValVliMov" : Campos(12).Tipo = DbType.Double

                                    ' The new movement is created already flagged as consolidated,
                                    ' which the duplicate check on Movimentos at the top of the
                                    ' method relies on.
                                    Campos(13).Campo = "FlgCnsLid" : Campos(13).Tipo = DbType.Boolean
                                    Campos(13).Valor = True

                                    Campos(14).Campo = "CodFunCri" : Campos(14).Tipo = DbType.String
                                    Campos(14).Valor = Utilizador.CodFuncionario

                                    Campos(15).Campo = "DatCriado" : Campos(15).Tipo = DbType.DateTime
                                    Campos(15).Valor = Now

                                    ' The balance updates and the change to the original movement
                                    ' happen only when the insert succeeds. A failed insert leaves
                                    ' that row's origin untouched, and the loop moves on to the
                                    ' next row.
                                    If BDInserir("Movimentos", Campos) Then
                                        Funções.ConsolidarArtigo(Rw("CodArz02_"), Rw("CodArtigo"))

                                        ' Consolidar Saldo entre as duas tabelas "Artigos" e "Lotes"
                                        ActualizarSaldoArtigo(Rw.Item("CodArz02_"), Rw.Item("CodArtigo"))

                                        ' Verificar se o Artigo tem lote de entrada
                                        If Not Rw.IsNull("FlgArtDestino") AndAlso CType(Rw("FlgArtdestino"), Boolean) = True AndAlso Not Rw.IsNull("CodLotTrf") Then
                                            ' Criar Movimento do Lote de Entrada
                                            CriarMovimentoLote(NovoCodMovimento)
                                            ' Consolidar Saldo do Lote de Entrada.
                                            ConsolidarArtigoLote(Rw("CodArz02_"), Rw("CodArtigo"), Rw("CodLotTrf"))
                                        End If

                                        ' Saída do Armazém de Origem
                                        If Not Rw.IsNull("UltMovMto") Then
                                            Campos1(0).Campo = "QtdMovMto" : Campos1(0).Tipo = DbType.Double
                                            ' The original movement becomes an outflow by storing
                                            ' its quantity negated. For example, 5 units are
                                            ' stored as -5. It is also flagged as consolidated.
                                            Campos1(0).Valor = -CDbl(Rw("QtdMovMto"))
                                            Campos1(1).Campo = "FlgCnsLid" : Campos1(1).Tipo = DbType.Boolean
                                            Campos1(1).Valor = True
                                            ' The balances of the sending warehouse (Armazem.Tag)
                                            ' are recalculated only when this update succeeds,
                                            ' mirroring the sequence used for the receiving
                                            ' warehouse.
                                            If BDActualizar("Movimentos", Campos1, "UltMovMto = " & Rw("UltMovMto")) Then
                                                Funções.ConsolidarArtigo(Armazem.Tag, Rw("CodArtigo"))
                                                ' Consolidar Saldo entre as duas tabelas "Artigos" e "Lotes"
                                                ActualizarSaldoArtigo(Armazem.Tag, Rw.Item("CodArtigo"))
                                            End If

                                            ' Verificar se o Artigo tem lote de saída
                                            If Not Rw.IsNull("FlgArtOrigem") AndAlso CType(Rw("FlgArtOrigem"), Boolean) = True AndAlso Not Rw.IsNull("CodLotArt") Then
                                                ' The outgoing lot movement reuses the original
                                                ' UltMovMto, while the incoming one above used
                                                ' NovoCodMovimento.
                                                CriarMovimentoLote(Rw("UltMovMto"))
                                                ConsolidarArtigoLote(Armazem.Tag, Rw("CodArtigo"), Rw("CodLotArt"))
                                            End If
                                        End If
                                    End If
                                End If
                            Next

                            ' The transfer header is flagged once the loop finishes without an
                            ' exception, whatever the individual insert results were. The first
                            ' check of this method then treats the transfer as consolidated.
                            Campos2(0).Campo = "FlgCnsLid" : Campos2(0).Tipo = DbType.Boolean
                            Campos2(0).Valor = True
                            BDActualizar("Transferencias", Campos2, "UltTrfcia = " & .SelectedItems(0).Tag)

                        Catch ErrNumMovimentos As Exception
                            ' Unlike the check phases, an exception here shows its message. It
                            ' also sets ErrosTransferencia, which leaves the list item unchanged.
                            ErrosTransferencia = True
                            MsgBox(ErrNumMovimentos.Message, MsgBoxStyle.Exclamation, LoadString("F0020"))
                        End Try
                    End If
                    ds.Clear()
                End Using

                ' When RegConsolidado is False, the item leaves the list. Selection then moves to
                ' the item now at the same index, or to the last one if the removed item was last.
                ' Otherwise the item stays, greyed out with image 1. A transfer whose consolidation
                ' failed stays as it was.
                IndiceApagar = .SelectedItems(0).Index
                If Not RegConsolidado AndAlso Not ErrosTransferencia Then
                    .Items.RemoveAt(IndiceApagar) ' Anulação
                    If .Items.Count <= IndiceApagar Then IndiceApagar = .Items.Count - 1
                ElseIf Not ErrosTransferencia Then
                    'Colocar tipo_letra a cinzento - consolidado
                    .SelectedItems(0).ForeColor = Color.Gray
                    .SelectedItems(0).ImageIndex = 1
                End If

                ' The guard is needed because removing the only item leaves IndiceApagar at -1.
                If .Items.Count <> 0 Then
                    .Items(IndiceApagar).Selected = True
                    .Items(IndiceApagar).Focused = True
                    .Items(IndiceApagar).EnsureVisible()
                End If

                ' The status texts are empty rather than showing "0" when there is nothing to
                ' show.
                StatusMov.Text = If(.Items.Count <> 0, .Items.Count & " " & LoadString("F2039"), "")
                StatusMovPorConsolidar.Text = If(ItensPorConsolidar() <> 0, ItensPorConsolidar() & " " & LoadString("F2087"), "")

                ' The cursor and both commands are restored only on this path, which is the only
                ' path that changed them.
                Cursor = Cursors.Default : Consolidar.Enabled = True : ConsolidarMenuItem.Enabled = True
            End If
            ' This runs on every path, including failed checks and a declined confirmation, so
            ' focus always returns to the list.
            .Select() : .Focus()
        End With
    End Sub
#End Region

End Class
