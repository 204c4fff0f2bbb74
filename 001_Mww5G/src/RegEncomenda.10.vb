' Keeps the database rows of one order in step with what this form shows. The order is keyed by
' CodIntEncomenda, and most queries also filter by a supplier code. The methods here renumber the
' order's "other" lines (CodTipReg 'O'), recompute a line's received value and pass it on to a
' linked purchase request, and stamp user audit fields on ReqEnc. They also cancel or delete the
' order and recompute article subtotals for the supplier picked in CBConsultaArt, which indexes
' the Fornecedores list. Deletion removes child rows before the ReqEnc header and then starts a
' background recalculation of cost indicators.
Imports System.ComponentModel
Imports System.Linq
Imports ObsaRen
Imports System.Data
Imports WindowsControl
Imports MyExtensions
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class RegEncomenda
    Inherits Form

    ''' <summary>
    ''' Closes gaps in the numbering of "other" lines by walking the numeric items in ascending
    ''' order and giving each one the next number from 1. Example: items 01, 03, 04 become 01, 02,
    ''' 03, with 03 moved to 2 and 04 moved to 3.
    ''' </summary>
    Public Sub ActualizarItemsOutro()

        ' PrmUpd holds only the new line number; PrmCmp adds the user and time stamps written to
        ' ReqEncItemConsul.
        Dim PrmUpd(0) As Functions.Param, PrmCmp(2) As Functions.Param
        Dim IdxOut As Integer = 1
        ' Items with non-numeric text are skipped and use no number; sorting by integer value puts
        ' "10" after "9".
        For Each Item In LVOutrosEnc.Items.Cast(Of ListViewItem).Where(Function(X) IsNumeric(X.Text)).OrderBy(Function(X) CInt(X.Text))
            ' An item whose number already equals its position keeps its rows unchanged.
            If CInt(Item.Text) > IdxOut Then
                PrmUpd(0).Campo = "ItmEncSrv"
                PrmUpd(0).Tipo = DbType.Double
                PrmUpd(0).Valor = IdxOut
                PrmCmp(0).Campo = "ItmEncSrv"
                PrmCmp(0).Tipo = DbType.Double
                PrmCmp(0).Valor = IdxOut
                PrmCmp(1).Campo = "CodUpdFun"
                PrmCmp(1).Tipo = DbType.String
                PrmCmp(1).Valor = Utilizador.CodFuncionario
                PrmCmp(2).Campo = "DatUpdFun"
                PrmCmp(2).Tipo = DbType.DateTime
                PrmCmp(2).Valor = Now

                ' Every WHERE clause matches the old number in Item.Text, so the text may only
                ' change after these calls. The other two tables are updated only if ReqEncItem
                ' succeeded. The ReqEncCompra filter has no CodTipReg condition.
                If Funções.BDActualizar("ReqEncItem", PrmUpd, "UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'O' AND ItmEncSrv = " & CInt(Item.Text)) Then
                    Funções.BDActualizar("ReqEncItemConsul", PrmCmp, "UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'O' AND ItmEncSrv = " & CInt(Item.Text))
                    Funções.BDActualizar("ReqEncCompra", PrmUpd, "UltRqcEnc = " & CodIntEncomenda & " AND ItmEncSrv = " & CInt(Item.Text))
                    Item.Text = IdxOut.ToString("00")
                End If
            End If
            ' The counter advances for every numeric item, whether it was renumbered or not.
            IdxOut += 1
        Next Item
    End Sub

    ''' <summary>
    ''' Recomputes the received value of the selected "other" line from its Cadap records and writes
    ''' it to the current supplier's ReqEncItemConsul row. If a purchase request is linked, the
    ''' value is copied to that request and its reception state is refreshed; the list row is
    ''' updated at the end.
    ''' </summary>
    Public Sub ActualizarOutroRec(ByVal CodIntEnc As Integer)
        Dim Query As String = String.Empty, CodErro As String = String.Empty, RdrPrm(2) As Functions.Param, RdrOut(0) As Functions.Param
        Dim TemOutro As Boolean = False, TotVlrRecOut As Double = 0
        ' Hands this form's Produto to the helper modules before they are called.
        Funções.Produto = Produto
        Encomendas.Produto = Produto
        ' The first selected item's text serves both as CodAptReg in Cadap and as the ItmEncSrv
        ' line number.
        If LV3.SelectedItems.Count = 0 Then Exit Sub
        Query = "SELECT ValAptReg, VlrMoeda_ FROM Cadap WHERE UltRqcEnc = " & CodIntEnc & " AND CodTipReg = 'O' AND CodAptReg = '" & Funções.FixString(LV3.SelectedItems(0).Text) & "' ORDER BY DatAptReg"
        Using Ds1 = Funções.BDSelect(Query)
            If Ds1.Tables.Count <> 0 Then
                Try
                    For Each Row As DataRow In Ds1.Tables(0).Rows
                        If Not Row.IsNull("ValAptReg") Then
                            ' A non-zero currency factor converts the value; otherwise the raw
                            ' value is added. Example: ValAptReg 100 with VlrMoeda_ 2.5 adds 250,
                            ' and with VlrMoeda_ 0 or null it adds 100.
                            If Not Row.IsNull("VlrMoeda_") AndAlso CDbl(Row("VlrMoeda_")) <> 0 Then
                                TotVlrRecOut += CDbl(Row("ValAptReg")) * CDbl(Row("VlrMoeda_"))
                            Else
                                TotVlrRecOut += CDbl(Row("ValAptReg"))
                            End If
                        End If
                        ' Any Cadap row marks the line as received, even one with a null
                        ' ValAptReg, which adds nothing to the total.
                        TemOutro = True
                    Next
                Catch ex As Exception

                End Try

            End If
            Ds1.Clear()
        End Using
        ' With no Cadap rows, an empty string is passed instead of a number. The purchase line
        ' (RdrOut) and list column 6 follow the same rule.
        RdrPrm(0).Campo = "TotVlrRec" : RdrPrm(0).Tipo = DbType.Double : RdrPrm(0).Valor = If(TemOutro, TotVlrRecOut, "")
        RdrPrm(1).Campo = "CodUpdFun" : RdrPrm(1).Tipo = DbType.String : RdrPrm(1).Valor = Utilizador.CodFuncionario
        RdrPrm(2).Campo = "DatUpdFun" : RdrPrm(2).Tipo = DbType.DateTime : RdrPrm(2).Valor = Now
        RdrOut(0).Campo = "TotVlrRec" : RdrOut(0).Tipo = DbType.Double : RdrOut(0).Valor = If(TemOutro, TotVlrRecOut, "")
        Query = "UltRqcEnc = " & CodIntEnc & " AND CodForNcd = '" & Funções.FixString(CodIntFornecedor) & "' AND CodTipReg = 'O' AND ItmEncSrv = " & CInt(LV3.SelectedItems(0).Text)
        ' The purchase request and the list row are touched only if this update succeeded.
        If Funções.BDActualizar("ReqEncItemConsul", RdrPrm, Query) Then
            'Actualizar Pedido Compra
            Query = "SELECT UltReqCmp, ItmCmpSrv FROM ReqEncCompra WHERE UltRqcEnc = " & CodIntEnc & " AND ItmEncSrv = " & CInt(LV3.SelectedItems(0).Text)
            Using Ds2 = Funções.BDSelect(Query)
                If Ds2.Tables.Count = 0 OrElse Ds2.Tables(0).Rows.Count = 0 Then
                    'Continuar
                Else
                    Try
                        With Ds2.Tables(0).Rows(0)
                            ' Only the first ReqEncCompra row is read, and an UltReqCmp of -1
                            ' counts as having no request.
                            If Not .IsNull("UltReqCmp") AndAlso CInt(.Item("UltReqCmp")) <> -1 AndAlso Not .IsNull("ItmCmpSrv") Then
                                'Tenho Pedido
                                Query = "UltReqCmp = " & CInt(!UltReqCmp) & " AND CodTipReg = 'O' AND ItmEncSrv = " & CInt(!ItmCmpSrv)

                                If Funções.BDActualizar("ItReqCompra", RdrOut, Query) Then
                                    ' The code returned by the reception recalculation is passed
                                    ' on to ActualizarEstadoPedidoCompra.
                                    CodErro = Encomendas.ActualizarRecepcaoPedidoCompra(CInt(!UltReqCmp))
                                    ActualizarEstadoPedidoCompra(CInt(!UltReqCmp), CodErro)
                                End If
                            End If
                        End With
                    Catch ex As Exception

                    End Try

                End If
                Ds2.Clear()
            End Using
            With LV3.SelectedItems(0)
                ' Image index 2 marks a line with received records and 0 one without.
                .SubItems(6).Text = If(TemOutro, TotVlrRecOut.ToDecimal, "")
                .ImageIndex = If(TemOutro, 2, 0)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Writes the audit fields to the ReqEnc header, using only the dates that are set.
    ''' </summary>
    Public Sub ActualizarRegUtilizador()
        Dim Cont As Integer = 1
        ' Dim Param(Cont) creates Cont+1 elements, so starting at 1 covers the two fixed fields.
        ' Inserting adds 2, emitting 3 and cancelling 2. Example: with all three dates set the
        ' upper bound is 8, giving 9 slots for 2+2+3+2 fields.
        If DataFunInserir <> Nothing Then Cont += 2
        If DataFunEmitir <> Nothing Then Cont += 3
        If DataFunAnular <> Nothing Then Cont += 2

        Dim Param(Cont) As Functions.Param
        Cont = 0
        Param(Cont).Campo = "CodUpdFun" : Param(Cont).Tipo = DbType.String : Param(Cont).Valor = Utilizador.CodFuncionario
        Cont += 1
        ' The update date takes the insertion date when there is one, otherwise the current time.
        Param(Cont).Campo = "DatUpdFun" : Param(Cont).Tipo = DbType.DateTime : Param(Cont).Valor = If(DataFunInserir <> Nothing, DataFunInserir, Now)
        Cont += 1
        If DataFunInserir <> Nothing Then
            Param(Cont).Campo = "CodEncFun" : Param(Cont).Tipo = DbType.String : Param(Cont).Valor = Utilizador.CodFuncionario
            Cont += 1
            Param(Cont).Campo = "DatEncFun" : Param(Cont).Tipo = DbType.DateTime : Param(Cont).Valor = DataFunInserir
            Cont += 1
        End If

        If DataFunEmitir <> Nothing Then
            Param(Cont).Campo = "CodEmiFun" : Param(Cont).Tipo = DbType.String : Param(Cont).Valor = Utilizador.CodFuncionario
            Cont += 1
            Param(Cont).Campo = "DatEmiFun" : Param(Cont).Tipo = DbType.DateTime : Param(Cont).Valor = DataFunEmitir
            Cont += 1
            ' At emission the exchange rate is stored: RegMoeda.Valor when a currency is chosen in
            ' CodMoeda.Tag, otherwise 1.
            Param(Cont).Campo = "VlrMoeda_" : Param(Cont).Tipo = DbType.Double : Param(Cont).Valor = If(CodMoeda.Tag <> "", RegMoeda.Valor, 1)
            Cont += 1
        End If

        ' The last field needs no increment because nothing follows it.
        If DataFunAnular <> Nothing Then
            Param(Cont).Campo = "CodAnuFun" : Param(Cont).Tipo = DbType.String : Param(Cont).Valor = Utilizador.CodFuncionario
            Cont += 1
            Param(Cont).Campo = "DatAnuFun" : Param(Cont).Tipo = DbType.DateTime : Param(Cont).Valor = DataFunAnular
        End If

        Funções.BDActualizar("ReqEnc", Param, "UltRqcEnc = " & CodIntEncomenda)
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then opens ApagarPosto tagged "AnularEncomenda" with the current
    ''' user. On OK it marks the order cancelled, sets DataFunAnular (which ActualizarRegUtilizador
    ''' writes as DatAnuFun), re-checks the order state and enables Aplicar.
    ''' </summary>
    Public Sub AnularEncomenda()

        ' DefaultButton2 makes "No" the default answer.
        If MsgBox(Funções.LoadString("F4073") & Environment.NewLine & Environment.NewLine & Funções.LoadString("F2464"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.No Then Exit Sub

        Dim R As New ApagarPosto With {.Tag = "AnularEncomenda"}
        R.Produto = Produto
        R.Utilizador.Text = Utilizador.CodFuncionario

        If R.ShowDialog() = DialogResult.OK Then
            EncAnulada = True
            DataFunAnular = Now
            VerificarEstadoEncomenda()
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns False when deletion is blocked by consumed movements or the user declines, and True
    ''' otherwise. Child rows are checked and deleted only when Aplicar is enabled or the tag names
    ''' an including or repeating mode. In every path that is not rejected, linked purchase requests
    ''' are refreshed and the ReqEnc row is deleted.
    ''' </summary>
    Public Function ApagarEncomenda() As Boolean
        Dim Query As String, CodCusto As New List(Of String)
        Dim Pesquisas As String = String.Empty, TemReq As Boolean = False, EncSai As New InputIndicador, TemEncSai As Boolean = False

        If Aplicar.Enabled = True Or Me.Tag.ToString.StartsWith("IncluirEncomendaPedCompra") Or Me.Tag = "RepetirEncomenda" Then
            ' The boolean literal differs between the JET and SQL engines; any other engine leaves
            ' the extra filter empty.
            If Propriedades.MotorBD = "JET" Then Pesquisas = "AND FlgCnsLid = True "
            If Propriedades.MotorBD = "SQL" Then Pesquisas = "AND FlgCnsLid = 1 "
            ' Any 'E' movement with FlgCnsLid set on this order blocks the deletion.
            Query = "SELECT UltMovMto FROM Movimentos WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodMovMto = 'E' " & Pesquisas
            Using Ds1 As DataSet = Funções.BDSelect(Query)
                If Ds1.Tables.Count <> 0 AndAlso Ds1.Tables(0).Rows.Count <> 0 Then
                    TemReq = True
                End If
                Ds1.Clear()
            End Using
            If TemReq Then
                ' Switches to the receptions tab, and DoEvents lets it paint before the modal
                ' message appears.
                TBEncomenda.SelectedIndex = 1
                Application.DoEvents()
                MsgBox(Funções.LoadString("F2775"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                LVArtigosRec.Select()
                LVArtigosRec.Focus()
                Return False
            Else
                If MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' Cost codes and indicator inputs are read from Cadap before those rows are
                    ' deleted below.
                    Query = "SELECT CodGastos, DatAptReg, CodOrdClb, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte FROM Cadap  WHERE UltRqcEnc = " & CodIntEncomenda
                    Using Ds3 As DataSet = Funções.BDSelect(Query)
                        If Ds3.Tables.Count <> 0 AndAlso Ds3.Tables(0).Rows.Count <> 0 Then
                            Try
                                For Each Rw As DataRow In Ds3.Tables(0).Rows
                                    If Not Rw.IsNull("CodGastos") AndAlso Rw("CodGastos") <> "" Then
                                        ' The IndexOf check keeps CodCusto free of duplicates, so
                                        ' each cost document is recalculated once.
                                        If CodCusto.IndexOf(CStr(Rw("CodGastos"))) = -1 Then
                                            CodCusto.Add(CStr(Rw("CodGastos")))
                                        End If
                                    End If
                                    If Not Rw.IsNull("CodOrdClb") AndAlso Rw("CodOrdClb") <> "" Then
                                        ' The year falls back to the current year when the record
                                        ' has no date.
                                        EncSai = New InputIndicador With {
                                            .Ano = If(Rw.IsNull("DatAptReg"), Now.Year, CDate(Rw("DatAptReg")).Year),
                                            .CodObjeto = If(Not Rw.IsNull("CodObjeto"), Rw("CodObjeto"), ""),
                                            .CodSistema = If(Not Rw.IsNull("CodSistem"), Rw("CodSistem"), ""),
                                            .FlgTipEntidade = If(Not Rw.IsNull("FlgTipEnt"), Rw("FlgTipEnt"), "")
                                        }
                                        ' An entity type of "E" takes the client code; any other
                                        ' type takes the cost centre.
                                        Select Case EncSai.FlgTipEntidade
                                            Case "I"
                                                EncSai.CodEntidade = If(Not Rw.IsNull("CodCenCst"), Rw("CodCenCst"), "")
                                            Case "E"
                                                EncSai.CodEntidade = If(Not Rw.IsNull("CodCliNte"), Rw("CodCliNte"), "")
                                            Case Else
                                                EncSai.CodEntidade = If(Not Rw.IsNull("CodCenCst"), Rw("CodCenCst"), "")
                                        End Select
                                        ' Queued on the shared list that the background worker
                                        ' processes at the end.
                                        FAguardarIndicadores.InputIndCustos.Add(EncSai)
                                        TemEncSai = True
                                    End If
                                Next
                            Catch ex As Exception

                            End Try

                        End If
                        Ds3.Clear()
                    End Using

                    ' Each child table is emptied only when its list view has rows; Cadap is
                    ' always emptied.
                    If LVConsultas.Items.Count <> 0 Then
                        Funções.BDDelete("DELETE FROM ReqEncConsultas WHERE UltRqcEnc = " & CodIntEncomenda)
                    End If
                    If LVArtigosEnc.Items.Count <> 0 Or LVOutrosEnc.Items.Count <> 0 Then
                        Funções.BDDelete("DELETE FROM ReqEncItem WHERE UltRqcEnc = " & CodIntEncomenda)
                        Funções.BDDelete("DELETE FROM ReqEncItemConsul WHERE UltRqcEnc = " & CodIntEncomenda)
                    End If
                    If LVCustos.Items.Count <> 0 Then
                        Funções.BDDelete("DELETE FROM ReqEncCustos WHERE UltRqcEnc = " & CodIntEncomenda)
                    End If
                    Funções.BDDelete("DELETE FROM Cadap WHERE UltRqcEnc = " & CodIntEncomenda)
                    If LVPedidos.Items.Count <> 0 Then
                        Funções.BDDelete("DELETE FROM ReqEncCompra WHERE UltRqcEnc = " & CodIntEncomenda)
                    End If
                    If LVDocumentos.Items.Count <> 0 Then
                        Funções.BDDelete("DELETE FROM LinksReqEnc WHERE UltRqcEnc = " & CodIntEncomenda)
                    End If
                    If LVNotasAdc.Items.Count <> 0 Then
                        Funções.BDDelete("DELETE FROM ReqEncNotasAdc WHERE UltRqcEnc = " & CodIntEncomenda)
                    End If
                Else
                    Return False
                End If
            End If
        End If

        ' Runs after ReqEncCompra and Cadap rows are gone, so each linked purchase request's
        ' reception is recalculated without this order.
        For Each Reg As ListViewItem In LVPedidos.Items
            If IsNumeric(Reg.Text) Then
                Encomendas.ActualizarRecepcaoPedidoCompra(CInt(Reg.Text))
            End If
        Next
        ' The header row is deleted after its children.
        Funções.BDDelete("DELETE FROM ReqEnc WHERE UltRqcEnc = " & CodIntEncomenda)

        For Each Cst In CodCusto
            Main.ActualizarValorDocumentoCusto(Cst)
        Next

        ' The worker starts only if it is idle; when it is busy, the queued inputs are left in
        ' InputIndCustos.
        If TemEncSai Then
            If Not FAguardarIndicadores.BWIndCustos.IsBusy Then
                FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' For the supplier picked in CBConsultaArt, sums the ordered value of article lines ('M') and
    ''' adds that supplier's consultation total. The results are saved as VlrTotArt and VlrConsul in
    ''' ReqEncConsultas, then the labels and the LVConsultas row are refreshed. Example: sum 120 and
    ''' VlrTotSrv 30 give VlrTotArt 120 and VlrConsul 150.
    ''' </summary>
    Public Sub CalcularCustoArtigosEnc()

        Dim Query As String = String.Empty, PrmSubTotal(1) As Functions.Param, SubTot As Double = 0, TotConsul As Double = 0
        ' With no supplier selected, only the overall total is recalculated.
        If CBConsultaArt.SelectedIndex = -1 Then
            CalcularCustoTotal()
            Exit Sub
        End If
        Query = "SELECT SUM(TotVlrEnc) As Total FROM ReqEncItemConsul WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & Funções.FixString(Fornecedores(CBConsultaArt.SelectedIndex)) & "' AND CodTipReg = 'M'"
        Using Ds1 = Funções.BDSelect(Query)
            If Ds1.Tables.Count <> 0 AndAlso Ds1.Tables(0).Rows.Count <> 0 Then
                Try
                    ' SUM yields null when no rows match, which becomes 0.
                    SubTot = CDbl(If(Not Ds1.Tables(0).Rows(0).IsNull("Total"), Ds1.Tables(0).Rows(0)("Total"), 0))
                Catch ex As Exception
                    SubTot = 0
                End Try
            End If
            Ds1.Clear()
        End Using
        Query = "SELECT VlrTotSrv FROM ReqEncConsultas WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & Funções.FixString(Fornecedores(CBConsultaArt.SelectedIndex)) & "'"
        Using Ds2 = Funções.BDSelect(Query)
            If Ds2.Tables.Count <> 0 AndAlso Ds2.Tables(0).Rows.Count <> 0 Then
                Try
                    ' Only the first ReqEncConsultas row for the supplier is read.
                    TotConsul = CDbl(If(Not Ds2.Tables(0).Rows(0).IsNull("VlrTotSrv"), Ds2.Tables(0).Rows(0)("VlrTotSrv"), 0))
                Catch ex As Exception
                    TotConsul = 0
                End Try
            End If
            Ds2.Clear()
        End Using
        PrmSubTotal(0).Campo = "VlrTotArt"
        PrmSubTotal(0).Tipo = DbType.Double
        PrmSubTotal(0).Valor = SubTot
        PrmSubTotal(1).Campo = "VlrConsul"
        PrmSubTotal(1).Tipo = DbType.Double
        PrmSubTotal(1).Valor = SubTot + TotConsul
        If Funções.BDActualizar("ReqEncConsultas", PrmSubTotal, "UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & Funções.FixString(Fornecedores(CBConsultaArt.SelectedIndex)) & "'") Then
            SubTotEncArtigo.Text = SubTot.ToDecimal
            ' TotArtigos changes only when the selected supplier is the order's own supplier.
            If CodIntFornecedor = Fornecedores(CBConsultaArt.SelectedIndex) Then
                TotArtigos.Tag = SubTot
                TotArtigos.Text = SubTot.ToDecimal
            End If
            ' LVConsultas rows are found by the supplier code stored in their Tag.
            Dim TempItm As ListViewItem = LVConsultas.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = Fornecedores(CBConsultaArt.SelectedIndex))
            If TempItm IsNot Nothing AndAlso TempItm.Tag IsNot Nothing Then
                TempItm.SubItems(1).Tag = SubTot
                TempItm.SubItems(1).Text = SubTot.ToDecimal
                TempItm.SubItems(3).Tag = SubTot + TotConsul
                TempItm.SubItems(3).Text = CDbl(SubTot + TotConsul).ToDecimal
                TempItm.Selected = True
                TempItm.Focused = True
                TempItm.EnsureVisible()
            End If
        End If
        ' Runs whether or not the save succeeded.
        CalcularCustoTotal()
    End Sub

    ''' <summary>
    ''' Clears the received subtotal. It fills it only when the order state is PAR or REC and a
    ''' supplier is selected, from the received value of that supplier's article lines; a null sum
    ''' or failed conversion shows 0.
    ''' </summary>
    Public Sub CalcularCustoArtigosRec()
        Dim Query As String, SubTot As Double = 0

        SubTotRecArtigo.Text = ""
        If (EstadoEncomenda.Tag = "PAR" Or EstadoEncomenda.Tag = "REC") AndAlso CBConsultaArt.SelectedIndex <> -1 Then
            Query = "SELECT SUM(TotVlrRec) As Total FROM ReqEncItemConsul WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & Funções.FixString(Fornecedores(CBConsultaArt.SelectedIndex)) & "' AND CodTipReg = 'M'"
            Using Ds1 = Funções.BDSelect(Query)
                If Ds1.Tables.Count <> 0 AndAlso Ds1.Tables(0).Rows.Count <> 0 Then
                    Try
                        SubTot = CDbl(If(Not Ds1.Tables(0).Rows(0).IsNull("Total"), Ds1.Tables(0).Rows(0)("Total"), 0))
                    Catch ex As Exception

                    End Try

                End If
                Ds1.Clear()
            End Using
            SubTotRecArtigo.Text = SubTot.ToDecimal
        End If
    End Sub

End Class
