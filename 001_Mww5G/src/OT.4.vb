' Deletes the record selected in the LVOT list, together with the rows in other tables that depend
' on it, and then recalculates the totals and indicators those rows fed. ExcluirOT runs as a chain
' of checks, each guarded by the ApagadoComFilhos flag. Linked storage costs, closed work
' requests, orders, material requests and purchase requests each block the deletion and are listed
' in an ApagarRegisto dialog. While the checks pass, it collects cost documents, order numbers,
' request numbers and indicator keys. After the user confirms, it deletes or detaches the
' dependent rows and then the main Calibra row. It refreshes the affected documents, orders,
' requests and project, and queues the collected indicator keys on the background workers of
' FAguardarIndicadores. Finally it removes the list item and moves the selection to a neighbouring
' item.
Imports System.Windows.Forms
Imports ObsaRen
Imports System.Data.OleDb
Imports System.Deployment.Application
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.VisualBasic.PowerPacks


Partial Public Class OT
    Inherits System.Windows.Forms.Form


#Region "Controlos"

    ''' <summary>
    ''' Everything is keyed on SubItems(1) of the first selected item, which is passed through
    ''' Funções.FixString before each query. The method does nothing when no item is selected, and
    ''' it always returns focus to the list at the end.
    ''' </summary>
    Public Sub ExcluirOT()

        ' These lists are filled during the checks and used only after the deletion. They hold
        ' distinct cost document codes and distinct order numbers taken from the Cadap rows.
        Dim CodGastos As New List(Of String)
        Dim UltRqcEnc As New List(Of Integer)
        ' -1 means there is no linked project, and the project refresh near the end is then
        ' skipped.
        Dim UltPrjeto As Integer = -1
        Dim Str As String = String.Empty
        Dim ListIndCustos As New List(Of InputIndicador)
        Dim ListIndIndisponibilidades As New List(Of InputIndicador)
        Dim InputIndOT As New InputIndicador
        Dim ListIndPT As New List(Of InputIndicador)
        ' This flag is set by any blocking check or caught exception. Every later stage tests it,
        ' so the first failure stops all further queries and the deletion.
        Dim ApagadoComFilhos As Boolean = False
        ' A single-element parameter array, reused for several BDActualizar calls with a different
        ' field, type and value each time.
        Dim Param(0) As Functions.Param
        Dim ListNroPedido As New List(Of String)

        With LVOT

            If .SelectedItems.Count <> 0 Then

                ' Both the permission check and the per-user check must pass. Otherwise message
                ' F1114 is shown and nothing is deleted.
                If Funções.VerificarAcesso(Utilizador, "MAN015", False) AndAlso Funções.VerificarUtilizadorOT(Utilizador, .SelectedItems(0).SubItems(1).Text, False) Then

                    ' One read of Cadap serves two purposes: the storage check below, and the
                    ' collection of cost documents, orders and cost indicator keys.
                    Str = "SELECT CodTipReg, FlgArmaze, CodGastos, UltRqcEnc, DatAptReg, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte FROM Cadap" & _
                            " WHERE CodOrdClb = '" & _
                            Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'"

                    Using DS As DataSet = Funções.BDSelect(Str)

                        If DS.Tables.Count <> 0 Then

                            ' An exception while reading these rows is caught and shown,
                            ' and the deletion does not go ahead.
                            Try

                                'Apaga registos de Armazenagem (CADAP, GASTOS, RQC, etc)
                                If DS.Tables(0).Select("FlgArmaze = True").Length <> 0 Then 'OK

                                    ' The boolean literal differs by engine: JET takes True and
                                    ' SQL takes 1. The suffix restricts the query to type 'M' rows
                                    ' flagged as storage.
                                    If Propriedades.MotorBD = "JET" Then
                                        Str = "AND Cadap.CodTipReg = 'M' AND Cadap.FlgArmaze = True "
                                    ElseIf Propriedades.MotorBD = "SQL" Then
                                        Str = "AND Cadap.CodTipReg = 'M' AND Cadap.FlgArmaze = 1 "
                                    Else
                                        'Impossivel
                                        'Motor desconhecido
                                    End If

                                    ' ApagarRegistoCadap supplies the SELECT part, and the WHERE
                                    ' clause is appended here. The rows it returns are exactly
                                    ' what the dialog lists as blocking.
                                    Using DsFilhos As DataSet = Funções.BDSelect(Main.ApagarRegistoCadap & _
                                                                                "WHERE Cadap.CodOrdClb = '" & _
                                                                                Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "' " & Str)

                                        If DsFilhos.Tables.Count <> 0 Then

                                            If DsFilhos.Tables(0).Rows.Count <> 0 Then

                                                ' The dialog receives the blocking rows through DS,
                                                ' and the Tag names their kind. After it closes, the
                                                ' flag stops the whole deletion.
                                                Dim FApagarRegisto As New ApagarRegisto
                                                FApagarRegisto.Tag = "Cadap"
                                                FApagarRegisto.LBErro.Text = LoadString("F2157") 'Impossível apagar essa Folha de Custos pois existe registos de armazenagem associados!
                                                FApagarRegisto.DS = DsFilhos
                                                FApagarRegisto.ShowDialog()
                                                ApagadoComFilhos = True

                                            End If

                                        End If

                                        DsFilhos.Clear()

                                    End Using

                                End If

                                ' Collection runs only if storage rows did not block the deletion.
                                If Not ApagadoComFilhos Then

                                    For Each DRow As DataRow In DS.Tables(0).Rows

                                        ' Null or empty codes are skipped, and IndexOf keeps the
                                        ' list distinct. For example, rows with "A", "A" and "B"
                                        ' give ["A", "B"].
                                        If Not DRow.IsNull("CodGastos") AndAlso DRow.Item("CodGastos") <> "" AndAlso CodGastos.IndexOf(CType(DRow.Item("CodGastos"), String)) = -1 Then
                                            CodGastos.Add(CType(DRow.Item("CodGastos"), String))
                                        End If

                                        ' -1 is treated as "no order", the same as null.
                                        If Not DRow.IsNull("UltRqcEnc") AndAlso DRow.Item("UltRqcEnc") <> -1 AndAlso UltRqcEnc.IndexOf(CType(DRow.Item("UltRqcEnc"), Integer)) = -1 Then
                                            UltRqcEnc.Add(CType(DRow.Item("UltRqcEnc"), Integer))
                                        End If

                                        ' This builds the cost indicator key for the row. The year
                                        ' comes from DatAptReg, or from the current year when that
                                        ' is null, and a missing FlgTipEnt defaults to "I".
                                        Dim InputIndCusto As New InputIndicador With { _
                                                                .Ano = If(Not DRow.IsNull("DatAptReg"), CDate(DRow.Item("DatAptReg")).Year, Now.Year), _
                                                                .CodObjeto = If(Not DRow.IsNull("CodObjeto"), DRow.Item("CodObjeto"), ""), _
                                                                .CodSistema = If(Not DRow.IsNull("CodSistem"), DRow.Item("CodSistem"), ""), _
                                                                .FlgTipEntidade = If(Not DRow.IsNull("FlgTipEnt"), DRow.Item("FlgTipEnt"), "I")}

                                        ' For "I" the entity code comes from CodCenCst, and for
                                        ' "E" from CodCliNte. Any other flag is normalised to "I"
                                        ' with an empty code, so every key ends up with one of the
                                        ' two flags.
                                        If InputIndCusto.FlgTipEntidade = "I" Then
                                            InputIndCusto.CodEntidade = If(Not DRow.IsNull("CodCenCst"), DRow.Item("CodCenCst"), "")
                                        ElseIf InputIndCusto.FlgTipEntidade = "E" Then
                                            InputIndCusto.CodEntidade = If(Not DRow.IsNull("CodCliNte"), DRow.Item("CodCliNte"), "")
                                        Else
                                            InputIndCusto.FlgTipEntidade = "I"
                                            InputIndCusto.CodEntidade = ""
                                        End If

                                        ' A key is added only if no entry with the same year,
                                        ' object, system, flag and entity exists yet. For example,
                                        ' three Cadap rows of the same year and object give one
                                        ' recalculation entry.
                                        If ListIndCustos.FirstOrDefault(Function(Ind) Ind.Ano = InputIndCusto.Ano AndAlso _
                                                                                      Ind.CodObjeto = InputIndCusto.CodObjeto AndAlso _
                                                                                      Ind.CodSistema = InputIndCusto.CodSistema AndAlso _
                                                                                      Ind.FlgTipEntidade = InputIndCusto.FlgTipEntidade AndAlso _
                                                                                      Ind.CodEntidade = InputIndCusto.CodEntidade) Is Nothing Then
                                            ListIndCustos.Add(InputIndCusto)
                                        End If

                                    Next

                                End If

                            Catch ex As Exception
                                ' A read error blocks the deletion in the same way as dependent
                                ' rows do.
                                ApagadoComFilhos = True
                                MsgBox(ex.Message, MsgBoxStyle.Critical, LoadString("F0020"))
                            End Try

                        End If

                        DS.Clear()

                    End Using

                    ' Second stage: the work requests linked through CalibraPTs, joined to PTs for
                    ' their status and indicator fields.
                    If Not ApagadoComFilhos Then

                        'CALIBRAPTS/PTS 
                        Str = "SELECT CalibraPTs.NroPedTrb, PTs.StaPedTrb, PTs.DatPedTrb, PTs.CodObjeto, PTs.CodSistem, PTs.FlgTipEnt, PTs.CodCenCst, PTs.CodCliNte " & _
                                "FROM (CalibraPTs LEFT JOIN PTs ON CalibraPTs.NroPedTrb = PTs.NroPedTrb) " & _
                                 "WHERE " & _
                                 "CalibraPTs.CodOrdClb = '" & _
                                 Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'"

                        Using DS As DataSet = Funções.BDSelect(Str)

                            If DS.Tables.Count <> 0 Then

                                Try

                                    ' Any linked request with status 'H' or 'T' blocks the
                                    ' deletion. The subquery below narrows the dialog to just
                                    ' those requests.
                                    If DS.Tables(0).Select("StaPedTrb = 'H' OR StaPedTrb = 'T'").Length <> 0 Then 'OK

                                        Str = "SELECT PTs.NroPedTrb " & _
                                              "FROM (CalibraPTs LEFT JOIN PTs ON CalibraPTs.NroPedTrb = PTs.NroPedTrb) " & _
                                              "WHERE " & _
                                              "CalibraPTs.CodOrdClb = '" & _
                                              Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "' AND (PTs.StaPedTrb = 'H' OR PTs.StaPedTrb = 'T')"

                                        ' The prefix is joined with AND, so
                                        ' ApagarRegistoPedidosMan must already end inside a WHERE
                                        ' clause.
                                        Using DsFilhos As DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosMan & _
                                                                                      "AND PTs.NroPedTrb IN (" & Str & ")")

                                            If DsFilhos.Tables.Count <> 0 Then

                                                If DsFilhos.Tables(0).Rows.Count <> 0 Then

                                                    Dim FApagarRegisto As New ApagarRegisto
                                                    FApagarRegisto.Tag = "Pedidos"
                                                    FApagarRegisto.LBErro.Text = LoadString("F2241") 'Impossível apagar essa Folha de Custos pois existe Pedidos de Trabalho Executados/Cancelados associados!
                                                    FApagarRegisto.DS = DsFilhos
                                                    FApagarRegisto.ShowDialog()
                                                    ApagadoComFilhos = True

                                                End If

                                            End If

                                            DsFilhos.Clear()

                                        End Using

                                    End If

                                    ' When nothing blocks, every linked request is used, not only
                                    ' the 'H'/'T' ones.
                                    If Not ApagadoComFilhos Then

                                        For Each DRow As DataRow In DS.Tables(0).Rows

                                            ' Unlike CodGastos, request numbers are added without
                                            ' a duplicate check.
                                            If Not DRow.IsNull("NroPedTrb") AndAlso DRow.Item("NroPedTrb") <> "" Then
                                                ListNroPedido.Add(CType(DRow.Item("NroPedTrb"), String))
                                            End If

                                            ' The key is built the same way as the cost key above,
                                            ' but the year comes from DatPedTrb.
                                            Dim InputIndPT As New InputIndicador With { _
                                                                    .Ano = If(Not DRow.IsNull("DatPedTrb"), CDate(DRow.Item("DatPedTrb")).Year, Now.Year), _
                                                                    .CodObjeto = If(Not DRow.IsNull("CodObjeto"), DRow.Item("CodObjeto"), ""), _
                                                                    .CodSistema = If(Not DRow.IsNull("CodSistem"), DRow.Item("CodSistem"), ""), _
                                                                    .FlgTipEntidade = If(Not DRow.IsNull("FlgTipEnt"), DRow.Item("FlgTipEnt"), "I")}

                                            If InputIndPT.FlgTipEntidade = "I" Then
                                                InputIndPT.CodEntidade = If(Not DRow.IsNull("CodCenCst"), DRow.Item("CodCenCst"), "")
                                            ElseIf InputIndPT.FlgTipEntidade = "E" Then
                                                InputIndPT.CodEntidade = If(Not DRow.IsNull("CodCliNte"), DRow.Item("CodCliNte"), "")
                                            Else
                                                InputIndPT.FlgTipEntidade = "I"
                                                InputIndPT.CodEntidade = ""
                                            End If

                                            ' Deduplicated on the same five fields as the cost
                                            ' keys.
                                            If ListIndPT.FirstOrDefault(Function(Ind) Ind.Ano = InputIndPT.Ano AndAlso _
                                                                                      Ind.CodObjeto = InputIndPT.CodObjeto AndAlso _
                                                                                      Ind.CodSistema = InputIndPT.CodSistema AndAlso _
                                                                                      Ind.FlgTipEntidade = InputIndPT.FlgTipEntidade AndAlso _
                                                                                      Ind.CodEntidade = InputIndPT.CodEntidade) Is Nothing Then
                                                ListIndPT.Add(InputIndPT)
                                            End If

                                        Next

                                    End If

                                Catch ex As Exception
                                    ApagadoComFilhos = True
                                    MsgBox(ex.Message, MsgBoxStyle.Critical, LoadString("F0020"))
                                End Try

                            End If

                            DS.Clear()

                        End Using

                    End If

                    ' Third stage: orders reached through ReqEncItem rows of this record. A single
                    ' matching order blocks the deletion.
                    If Not ApagadoComFilhos Then

                        'ENCOMENDAS (PEDIDOS E AUX)
                        Str = "SELECT UltRqcEnc FROM ReqEncItem WHERE CodOrdClb = '" & _
                              Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'"

                        ' The UltRqcEnc subquery feeds an IN filter, and the prefix must already
                        ' contain a WHERE clause for the AND to be valid.
                        Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas & _
                                                                 "AND ReqEnc.UltRqcEnc IN (" & Str & ")")

                            If DS.Tables.Count <> 0 Then

                                If DS.Tables(0).Rows.Count <> 0 Then

                                    Dim FApagarRegisto As New ApagarRegisto
                                    FApagarRegisto.Tag = "Encomendas"
                                    ' The message adds the record's code and description after a
                                    ' blank line, so the user can tell which record is blocked.
                                    FApagarRegisto.LBErro.Text = LoadString("F2848") & Environment.NewLine & _
                                                                        Environment.NewLine & .SelectedItems(0).SubItems(1).Text & " - " & _
                                                                                    .SelectedItems(0).SubItems(2).Text '"Impossível apagar essa OT pois existe Encomendas associadas! Apague as em primeiro lugar." 'OK
                                    FApagarRegisto.DS = DS
                                    FApagarRegisto.ShowDialog()
                                    ApagadoComFilhos = True

                                End If

                            End If

                            DS.Clear()

                        End Using

                    End If

                    ' The same check repeated against ReqEncItemConsul. It uses the same Tag and
                    ' message, so the dialog looks the same whichever table matched.
                    If Not ApagadoComFilhos Then

                        'ENCOMENDAS (PEDIDOS E AUX)
                        Str = "SELECT UltRqcEnc FROM ReqEncItemConsul WHERE CodOrdClb = '" & _
                              Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'"

                        Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas & _
                                                                 "AND ReqEnc.UltRqcEnc IN (" & Str & ")")

                            If DS.Tables.Count <> 0 Then

                                If DS.Tables(0).Rows.Count <> 0 Then

                                    Dim FApagarRegisto As New ApagarRegisto
                                    FApagarRegisto.Tag = "Encomendas"
                                    FApagarRegisto.LBErro.Text = LoadString("F2848") & Environment.NewLine & _
                                                                        Environment.NewLine & .SelectedItems(0).SubItems(1).Text & " - " & _
                                                                                    .SelectedItems(0).SubItems(2).Text '"Impossível apagar essa OT pois existe Encomendas associadas! Apague as em primeiro lugar." 'OK
                                    FApagarRegisto.DS = DS
                                    FApagarRegisto.ShowDialog()
                                    ApagadoComFilhos = True

                                End If

                            End If

                            DS.Clear()

                        End Using

                    End If

                    ' Fourth stage: material requests whose Req_Saida.CodOrdClb is this record.
                    ' Again the prefix is joined with AND.
                    If Not ApagadoComFilhos Then

                        'REQ SAIDA

                        Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosMat & _
                                              "AND Req_Saida.CodOrdClb = '" & _
                                              Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")

                            If DS.Tables.Count <> 0 Then

                                If DS.Tables(0).Rows.Count <> 0 Then

                                    Dim FApagarRegisto As New ApagarRegisto
                                    FApagarRegisto.Tag = "PedidosMat"
                                    FApagarRegisto.LBErro.Text = LoadString("F3266") & Environment.NewLine & _
                                        Environment.NewLine & .SelectedItems(0).SubItems(1).Text & " - " & _
                                        .SelectedItems(0).SubItems(2).Text 'Impossível apagar essa OT pois existe Pedidos de Materiais associados! Apague-os em primeiro lugar. 'OK
                                    FApagarRegisto.DS = DS
                                    FApagarRegisto.ShowDialog()
                                    ApagadoComFilhos = True

                                End If

                            End If

                            DS.Clear()

                        End Using
                    End If

                    ' Fifth stage: purchase requests. Here the filter starts with WHERE, so
                    ' ApagarRegistoPedidosCmp must not already have one.
                    If Not ApagadoComFilhos Then

                        'PEDIDOS DE COMPRA

                        Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosCmp &
                                              "WHERE ItReqCompra.CodOrdClb = '" &
                                              Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")

                            If DS.Tables.Count <> 0 Then

                                If DS.Tables(0).Rows.Count <> 0 Then

                                    Dim FApagarRegisto As New ApagarRegisto
                                    FApagarRegisto.Tag = "PedidosCmp"
                                    FApagarRegisto.LBErro.Text = LoadString("F3363") & Environment.NewLine &
                                        Environment.NewLine & .SelectedItems(0).SubItems(1).Text & " - " &
                                        .SelectedItems(0).SubItems(2).Text 'Impossível apagar essa OT pois existe Pedidos de Compras associados! Exclua-os em primeiro lugar.
                                    FApagarRegisto.DS = DS
                                    FApagarRegisto.ShowDialog()
                                    ApagadoComFilhos = True

                                End If

                            End If

                            DS.Clear()

                        End Using
                    End If

                    ' Deletion starts only after this Yes/No prompt. DefaultButton2 makes No the
                    ' default, so pressing Enter cancels.
                    If Not ApagadoComFilhos Then

                        If MsgBox(LoadString("F0759") & " " & .SelectedItems(0).SubItems(1).Text & " - " & _
                                  .SelectedItems(0).SubItems(2).Text & " ?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo + MsgBoxStyle.Question, LoadString("F0020")) = MsgBoxResult.Yes Then

                            ' The main row is read before anything is deleted, to capture the
                            ' project number and the indicator key, which can no longer be read
                            ' afterwards.
                            Str = "SELECT UltPrjeto, DatFimClb, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte FROM Calibra" & _
                                    " WHERE CodOrdClb = '" & _
                                    Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'"

                            Using DS As DataSet = Funções.BDSelect(Str)

                                If DS.Tables.Count <> 0 Then

                                    If DS.Tables(0).Rows.Count <> 0 Then

                                        Try

                                            ' When UltPrjeto is null it stays -1, and
                                            ' ActualizarOTSProjecto is not called.
                                            If Not DS.Tables(0).Rows(0).IsNull("UltPrjeto") Then
                                                UltPrjeto = CType(DS.Tables(0).Rows(0).Item("UltPrjeto"), Integer)
                                            End If

                                            ' The year comes from DatFimClb, or from the current
                                            ' year when that is null.
                                            InputIndOT.Ano = If(Not DS.Tables(0).Rows(0).IsNull("DatFimClb"), CDate(DS.Tables(0).Rows(0).Item("DatFimClb")).Year, Now.Year)
                                            InputIndOT.CodObjeto = If(Not DS.Tables(0).Rows(0).IsNull("CodObjeto"), DS.Tables(0).Rows(0).Item("CodObjeto"), "")
                                            InputIndOT.CodSistema = If(Not DS.Tables(0).Rows(0).IsNull("CodSistem"), DS.Tables(0).Rows(0).Item("CodSistem"), "")
                                            ' Here a missing flag defaults to "" rather than "I".
                                            ' The Else branch below then turns it into "I" with an
                                            ' empty entity code, so the key ends up as in the
                                            ' other stages.
                                            InputIndOT.FlgTipEntidade = If(Not DS.Tables(0).Rows(0).IsNull("FlgTipEnt"), DS.Tables(0).Rows(0).Item("FlgTipEnt"), "")

                                            If InputIndOT.FlgTipEntidade = "I" Then
                                                InputIndOT.CodEntidade = If(Not DS.Tables(0).Rows(0).IsNull("CodCenCst"), DS.Tables(0).Rows(0).Item("CodCenCst"), "")
                                            ElseIf InputIndOT.FlgTipEntidade = "E" Then
                                                InputIndOT.CodEntidade = If(Not DS.Tables(0).Rows(0).IsNull("CodCliNte"), DS.Tables(0).Rows(0).Item("CodCliNte"), "")
                                            Else
                                                ' Any flag other than "I" or "E", including the
                                                ' empty default, becomes "I" with no entity.
                                                InputIndOT.FlgTipEntidade = "I"
                                                InputIndOT.CodEntidade = ""
                                            End If

                                        Catch ex As Exception

                                        End Try

                                    End If

                                End If

                                DS.Clear()

                            End Using

                            ' Only unavailability rows flagged active are read, using each
                            ' engine's boolean literal as at the start.
                            If Propriedades.MotorBD = "JET" Then
                                Str = "AND FlgIndAct = True "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                Str = "AND FlgIndAct = 1 "
                            Else
                                'Impossivel
                                'Motor desconhecido
                            End If

                            ' Str is rebuilt here with the active-flag suffix appended at the end
                            ' of the WHERE clause.
                            Str = "SELECT CodTipReg, CodSistem, CodObjeto, DatIniInd FROM Indisponibilidades " & _
                                    "WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "' " & Str

                            Using DS As DataSet = BDSelect(Str)

                                If DS.Tables.Count <> 0 Then

                                    Try
                                        ' An exception stops this loop silently. Rows processed
                                        ' before it keep their updates, and the deletion goes on.
                                        For Each DRow As DataRow In DS.Tables(0).Rows

                                            ' The parameter is set again for every row. DatUltTfc
                                            ' gets an empty value in whichever table the row's
                                            ' type selects.
                                            Param(0).Campo = "DatUltTfc"
                                            Param(0).Tipo = DbType.DateTime
                                            Param(0).Valor = ""

                                            ' Type "P" updates Options with an empty filter. Its
                                            ' indicator key has only a year, with empty object and
                                            ' system.
                                            If Not DRow.IsNull("CodTipReg") AndAlso DRow.Item("CodTipReg").ToString.ToUpper = "P" Then

                                                Funções.BDActualizar("Options", Param, "")
                                                Dim InputIndPPT As New InputIndicador With {.Ano = CDate(If(Not DRow.IsNull("DatIniInd"), DRow.Item("DatIniInd"), Now)).Year, _
                                                                                            .CodObjeto = "", _
                                                                                            .CodSistema = ""}

                                                ' Unavailability keys are deduplicated on year,
                                                ' object and system only. The entity fields are
                                                ' never set for them.
                                                If ListIndIndisponibilidades.FirstOrDefault(Function(Ind) Ind.Ano = InputIndPPT.Ano AndAlso _
                                                                                                          Ind.CodObjeto = InputIndPPT.CodObjeto AndAlso _
                                                                                                          Ind.CodSistema = InputIndPPT.CodSistema) Is Nothing Then
                                                    ListIndIndisponibilidades.Add(InputIndPPT)
                                                End If

                                            ElseIf Not DRow.IsNull("CodTipReg") AndAlso DRow.Item("CodTipReg").ToString.ToUpper = "S" Then

                                                ' Type "S" is handled only with a non-empty system
                                                ' code. The update is limited to that system, and
                                                ' the key carries the system code.
                                                If Not DRow.IsNull("CodSistem") AndAlso DRow.Item("CodSistem") <> "" Then
                                                    Funções.BDActualizar("Sistemas", Param, "CodSistem = '" & Funções.FixString(DRow.Item("CodSistem")) & "'")

                                                    Dim InputIndSistema As New InputIndicador With {.Ano = CDate(If(Not DRow.IsNull("DatIniInd"), DRow.Item("DatIniInd"), Now)).Year, _
                                                                                                    .CodObjeto = "", _
                                                                                                    .CodSistema = DRow.Item("CodSistem")}

                                                    If ListIndIndisponibilidades.FirstOrDefault(Function(Ind) Ind.Ano = InputIndSistema.Ano AndAlso _
                                                                                                              Ind.CodObjeto = InputIndSistema.CodObjeto AndAlso _
                                                                                                              Ind.CodSistema = InputIndSistema.CodSistema) Is Nothing Then
                                                        ListIndIndisponibilidades.Add(InputIndSistema)
                                                    End If

                                                End If

                                            ElseIf Not DRow.IsNull("CodTipReg") AndAlso DRow.Item("CodTipReg").ToString.ToUpper = "O" AndAlso Not DRow.IsNull("CodObjeto") AndAlso DRow.Item("CodObjeto") <> "" Then

                                                Funções.BDActualizar("Objectos", Param, "CodObjeto = '" & Funções.FixString(DRow.Item("CodObjeto")) & "'")

                                                Dim InputIndObjecto As New InputIndicador With {.Ano = CDate(If(Not DRow.IsNull("DatIniInd"), DRow.Item("DatIniInd"), Now)).Year, _
                                                                                                .CodObjeto = DRow.Item("CodObjeto"), _
                                                                                                .CodSistema = ""}

                                                If ListIndIndisponibilidades.FirstOrDefault(Function(Ind) Ind.Ano = InputIndObjecto.Ano AndAlso _
                                                                                                          Ind.CodObjeto = InputIndObjecto.CodObjeto AndAlso _
                                                                                                          Ind.CodSistema = InputIndObjecto.CodSistema) Is Nothing Then
                                                    ListIndIndisponibilidades.Add(InputIndObjecto)
                                                End If

                                            End If

                                        Next
                                    Catch ex As Exception
                                    End Try
                                End If

                                DS.Clear()

                            End Using

                            'Apaga Registos ...
                            Funções.BDDelete("DELETE FROM WebOt WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")
                            ' Dependent rows are deleted before the main Calibra row further down.
                            ' All of these are keyed directly on CodOrdClb.
                            Funções.BDDelete("DELETE FROM CalibraFunc WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")
                            Funções.BDDelete("DELETE FROM CalibraRot WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")
                            Funções.BDDelete("DELETE FROM AuxRepro WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")

                            ' The request numbers were already collected into ListNroPedido, so
                            ' removing PTs and CalibraPTs here does not lose them for
                            ' ActualizarPedidosMan.
                            Funções.BDDelete("DELETE FROM PTs WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")
                            Funções.BDDelete("DELETE FROM CalibraPTs WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")

                            Funções.BDDelete("DELETE FROM TarefasOts WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")
                            Funções.BDDelete("DELETE FROM PrevisaoPlan WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")
                            Funções.BDDelete("DELETE FROM FerrOT WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'") 'OK
                            Funções.BDDelete("DELETE FROM LinksOts WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")
                            Funções.BDDelete("DELETE FROM NotasCalibra WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")

                            ' The TRQ child rows are deleted first, through a join on UltAptInd,
                            ' because the join needs the parent Indisponibilidades rows that are
                            ' removed next. JET needs the "DELETE T.*" form, and SQL names the
                            ' target table before FROM.
                            If Propriedades.MotorBD = "JET" Then
                                Str = "DELETE T.* FROM (IndisponibilidadesTRQ AS T LEFT JOIN Indisponibilidades ON T.UltAptInd = Indisponibilidades.UltAptInd)" & _
                                " WHERE Indisponibilidades.CodOrdClb = '" & _
                                Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'"
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                Str = "DELETE IndisponibilidadesTRQ FROM IndisponibilidadesTRQ LEFT JOIN Indisponibilidades ON IndisponibilidadesTRQ.UltAptInd = Indisponibilidades.UltAptInd" &
                                " WHERE Indisponibilidades.CodOrdClb = '" &
                                Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'"
                            Else
                                'Impossivel
                                'Motor desconhecido
                            End If

                            Funções.BDDelete(Str)

                            ' The parent unavailability rows go only after their TRQ rows.
                            Funções.BDDelete("DELETE FROM Indisponibilidades WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")

                            Funções.BDDelete("DELETE FROM TempMO WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")
                            ' Only empty readings are deleted, meaning those with both date and
                            ' value null. Readings that hold data are kept and detached below.
                            Funções.BDDelete("DELETE FROM Leituras WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "' AND DatLeitur IS NULL AND VlrLeitur IS NULL")


                            ' The remaining readings are unlinked by setting CodOrdClb to an empty
                            ' value rather than being deleted.
                            Param(0).Campo = "CodOrdClb"
                            Param(0).Tipo = DbType.String
                            Param(0).Valor = ""
                            Funções.BDActualizar("Leituras", Param, "CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")

                            ' Any other Calibra row that points to this record through CodOrdNxt
                            ' has that link set to an empty value.
                            Param(0).Campo = "CodOrdNxt"
                            Param(0).Tipo = DbType.String
                            Param(0).Valor = ""
                            Funções.BDActualizar("Calibra", Param, "CodOrdNxt = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")

                            Funções.BDDelete("DELETE FROM Cadap WHERE CodOrdClb = '" & Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'")

                            ' This BDDelete overload returns a Boolean. The "D" log entry is
                            ' written only when the Calibra row is actually deleted.
                            If Funções.BDDelete("DELETE FROM Calibra WHERE CodOrdClb = '" & _
                                                 Funções.FixString(.SelectedItems(0).SubItems(1).Text) & "'", Utilizador) Then
                                Trabalhos.LogOT(.SelectedItems(0).SubItems(1).Text, Now, "D", Utilizador.CodFuncionario)
                            End If

                            ' Each distinct unavailability key collected earlier is checked again
                            ' now that its rows are gone.
                            For Each InputInd As InputIndicador In ListIndIndisponibilidades
                                Main.VerificarIndisponibilidadeEntidade(InputInd)
                            Next

                            ' This call takes the item's main Text, not SubItems(1).
                            Main.ActualizarEstadoManutObjecto(.SelectedItems(0).Text)

                            ' Each cost document is recalculated now that its Cadap rows have been
                            ' deleted.
                            For Each Doc As String In CodGastos
                                Main.ActualizarValorDocumentoCusto(Doc)
                            Next

                            ' Each affected order has its receipt state updated first and the
                            ' order itself second.
                            For Each UltRqcEnc2 As Integer In UltRqcEnc
                                Encomendas.ActualizarRecepcaoEncomenda(UltRqcEnc2, Utilizador.CodFuncionario)
                                Main.ActualizarEncomenda(UltRqcEnc2)
                            Next

                            Main.ExcluirItemCusto("OT", .SelectedItems(0).SubItems(1).Text)
                            Main.ExcluirOrdemTrabalho(.SelectedItems(0).SubItems(1).Text)

                            ' Takes the request numbers collected before PTs and CalibraPTs were
                            ' deleted.
                            Trabalhos.ActualizarPedidosMan(ListNroPedido, Utilizador)

                            If UltPrjeto <> -1 Then
                                Trabalhos.ActualizarOTSProjecto(UltPrjeto)
                            End If

                            ' Keys are appended to the shared input list, and the worker is
                            ' started only if it is idle. If it is already running, it is not
                            ' restarted and the new keys stay in the list.
                            If ListIndCustos.Count <> 0 Then
                                FAguardarIndicadores.InputIndCustos.AddRange(ListIndCustos)
                                If Not FAguardarIndicadores.BWIndCustos.IsBusy Then
                                    FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                                End If
                            End If

                            ' The unavailability worker is fed and started even when the list is
                            ' empty.
                            FAguardarIndicadores.InputIndIndisponibilidades.AddRange(ListIndIndisponibilidades)
                            If Not FAguardarIndicadores.BWIndIndisponibilidades.IsBusy Then
                                FAguardarIndicadores.BWIndIndisponibilidades.RunWorkerAsync()
                            End If

                            ' The record's own key is always queued, including when its read
                            ' failed and left default fields.
                            FAguardarIndicadores.InputIndOTS.Add(InputIndOT)
                            If Not FAguardarIndicadores.BWIndOT.IsBusy Then
                                FAguardarIndicadores.BWIndOT.RunWorkerAsync()
                            End If

                            If ListIndPT.Count <> 0 Then
                                FAguardarIndicadores.InputIndPTS.AddRange(ListIndPT)
                                If Not FAguardarIndicadores.BWIndPT.IsBusy Then
                                    FAguardarIndicadores.BWIndPT.RunWorkerAsync()
                                End If
                            End If

                            ' The local lists are cleared after being copied into the shared lists
                            ' with AddRange.
                            ListIndCustos.Clear()
                            ListIndIndisponibilidades.Clear()
                            ListIndPT.Clear()

                            ' The position is saved before removal so the selection can stay
                            ' there. For example, with 5 items, deleting index 4 leaves 4 items,
                            ' so Indice is clamped to 3.
                            Dim Indice As Integer = .SelectedItems(0).Index

                            .Items.RemoveAt(.SelectedItems(0).Index)

                            If LVOT.Items.Count <> 0 Then

                                If .Items.Count <= Indice Then
                                    Indice = .Items.Count - 1
                                End If

                                ' The neighbour is selected, focused and scrolled into view. This
                                ' is skipped when the list is now empty.
                                .Items(Indice).Selected = True
                                .Items(Indice).Focused = True
                                .Items(Indice).EnsureVisible()

                            End If

                            ' Shows the item count, or clears the label when no items remain.
                            StatusLabel.Text = If(LVOT.Items.Count <> 0, .Items.Count & " " & LoadString("F0432"), "") '"Visualizado" 'OK

                        End If

                    End If

                Else
                    MsgBox(LoadString("F1114"), MsgBoxStyle.Information, LoadString("F0020"))
                End If

            End If

            ' Runs on every path, including no selection, refused access, a blocked deletion or a
            ' cancelled prompt, so focus always returns to the list.
            .Select()
            .Focus()

        End With

    End Sub

#End Region

End Class
