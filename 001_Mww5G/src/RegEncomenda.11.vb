' Loads an order's per-supplier consultation lines into the form, recomputes its article,
' other-line and extra-cost totals, and writes those totals back to the database. CarregarConsulta
' fills the list views for one supplier from ReqEncItemConsul and, in edit mode, calls
' CalcularCustoArtigosEnc and CalcularCustoOutrosEnc. CalcularCustoOutrosEnc stores the supplier's
' subtotals in ReqEncConsultas and then calls CalcularCustoTotal, which recomputes each extra cost
' in ReqEncCustos and stores the grand totals in ReqEnc. CodIntEncomenda scopes every query to the
' current order. The Tag of each total control carries the numeric value between methods, while
' its Text holds the formatted display.
Imports ObsaRen

Partial Public Class RegEncomenda
    Inherits System.Windows.Forms.Form


#Region "Calcular Custos"

    ''' <summary>
    ''' Works on the supplier selected in CBConsultasOutros. It sums TotVlrEnc over that supplier's
    ''' 'O' lines and reads the supplier's VlrTotArt. It then stores VlrTotSrv as the other-line sum
    ''' and VlrConsul as articles plus others. Example: others 120 and articles 380 give VlrTotSrv
    ''' 120 and VlrConsul 500.
    ''' </summary>
    Public Sub CalcularCustoOutrosEnc()

        Dim StrSQL As String = String.Empty
        ' VB arrays are declared by upper bound, so this holds two parameters, indexes 0 and 1.
        Dim param(1) As Functions.Param

        Dim VlrSubEncServ As Double = 0
        Dim VlrConsulOutr As Double = 0

        ' With no supplier selected nothing is read or written, but CalcularCustoTotal still runs
        ' at the end.
        If CBConsultasOutros.SelectedIndex <> -1 Then
            ' Fornecedores is indexed by the combo's SelectedIndex, so its order must match the
            ' combo items.
            StrSQL = "SELECT SUM(TotVlrEnc) As Total FROM ReqEncItemConsul WHERE " & _
                     "UltRqcEnc = " & CodIntEncomenda & " AND " & _
                     "CodForNcd = '" & Funções.FixString(Fornecedores(CBConsultasOutros.SelectedIndex)) & "'" & _
                     " AND CodTipReg = 'O'"
            Using ds As DataSet = Funções.BDSelect(StrSQL)
                If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                Else
                    Try
                        ' SUM returns one row with a NULL Total when no line matches; IsNull maps
                        ' that case to 0, and a failed conversion also falls back to 0.
                        VlrConsulOutr = If(ds.Tables(0).Rows(0).IsNull("Total") = False, ds.Tables(0).Rows(0)("Total"), 0)
                    Catch ex As Exception
                        VlrConsulOutr = 0
                    End Try
                End If
                ds.Clear()
            End Using

            ' Only the first returned row is used. No row leaves the article value at 0.
            StrSQL = "SELECT VlrTotArt FROM ReqEncConsultas WHERE " & _
                     "UltRqcEnc = " & CodIntEncomenda & " AND " & _
                     "CodForNcd = '" & Funções.FixString(Fornecedores(CBConsultasOutros.SelectedIndex)) & "'"
            Using ds As DataSet = Funções.BDSelect(StrSQL)
                If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                Else
                    Try
                        VlrSubEncServ = If(ds.Tables(0).Rows(0).IsNull("VlrTotArt") = False, ds.Tables(0).Rows(0)("VlrTotArt"), 0)
                    Catch ex As Exception
                        VlrSubEncServ = 0
                    End Try
                End If
                ds.Clear()
            End Using

            param(0).Campo = "VlrTotSrv"
            param(0).Tipo = DbType.Double
            param(0).Valor = VlrConsulOutr

            param(1).Campo = "VlrConsul"
            param(1).Tipo = DbType.Double
            param(1).Valor = VlrSubEncServ + VlrConsulOutr

            ' The labels and list row below are refreshed only when BDActualizar reports success.
            If Funções.BDActualizar("ReqEncConsultas", param, "UltRqcEnc = " & CodIntEncomenda & " AND " & _
                                    "CodForNcd = '" & Funções.FixString(Fornecedores(CBConsultasOutros.SelectedIndex)) & "'") = True Then
                SubTotEncOutros.Text = VlrConsulOutr.ToDecimal
                ' TotOutros feeds the order total. It changes only when the selected supplier is
                ' the order's supplier (CodIntFornecedor). For any other supplier the value
                ' appears only in the subtotal label and its list row.
                If CodIntFornecedor = Fornecedores(CBConsultasOutros.SelectedIndex) Then
                    TotOutros.Tag = VlrConsulOutr
                    TotOutros.Text = VlrConsulOutr.ToDecimal
                End If

                ' The supplier's row is found by its Tag. Subitem 2 holds the other-line total and
                ' subitem 3 the combined total, each with the raw value in Tag and the formatted
                ' value in Text.
                Dim DadosFornecedor = LVConsultas.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X) X.Tag = Fornecedores(CBConsultasOutros.SelectedIndex))
                If DadosFornecedor IsNot Nothing Then
                    DadosFornecedor.SubItems(2).Tag = VlrConsulOutr
                    DadosFornecedor.SubItems(2).Text = VlrConsulOutr.ToDecimal
                    DadosFornecedor.SubItems(3).Tag = VlrSubEncServ + VlrConsulOutr
                    DadosFornecedor.SubItems(3).Text = (VlrSubEncServ + VlrConsulOutr).ToDecimal
                    DadosFornecedor.Selected = True
                    DadosFornecedor.Focused = True
                    DadosFornecedor.EnsureVisible()
                End If
            End If

        End If
        Call CalcularCustoTotal()
    End Sub

    ''' <summary>
    ''' Shows the received value of the selected supplier's 'O' lines. This happens only when the
    ''' order state Tag is PAR or REC; otherwise the subtotal stays blank.
    ''' </summary>
    Public Sub CalcularCustoOutrosRec()

        Dim StrSQL As String
        Dim VlrReqEncServ As Double = 0

        SubTotRecOutros.Text = ""
        If EstadoEncomenda.Tag = "PAR" Or EstadoEncomenda.Tag = "REC" Then
            If CBConsultasOutros.SelectedIndex <> -1 Then
                StrSQL = "SELECT SUM(TotVlrRec) As Total FROM ReqEncItemConsul WHERE " & _
                         "UltRqcEnc = " & CodIntEncomenda & " AND " & _
                         "CodForNcd = '" & Funções.FixString(Fornecedores(CBConsultasOutros.SelectedIndex)) & "'" & _
                         " AND CodTipReg = 'O'"
                Using ds As DataSet = Funções.BDSelect(StrSQL)
                    If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                    Else
                        Try
                            ' The exception is swallowed, so a failed conversion leaves the value
                            ' at 0 and the label shows zero.
                            VlrReqEncServ = If(ds.Tables(0).Rows(0).IsNull("Total") = False, ds.Tables(0).Rows(0)("Total"), 0)
                        Catch ex As Exception
                        End Try
                    End If
                    ds.Clear()
                End Using
                SubTotRecOutros.Text = VlrReqEncServ.ToDecimal
            End If
        End If
    End Sub

    ''' <summary>
    ''' The base is TotArtigos.Tag plus TotOutros.Tag, counting only the numeric ones. Every
    ''' complete ReqEncCustos row is recomputed against that base. The summed costs are then added
    ''' to give the grand total, and the four totals are written to ReqEnc.
    ''' </summary>
    Public Sub CalcularCustoTotal()

        Dim StrSQL As String
        Dim param(1) As Functions.Param
        Dim ParamTot(3) As Functions.Param
        Dim VlrTotal As Double = 0
        ' flg records whether any component was numeric. Total is refreshed only when one was,
        ' otherwise it keeps its previous Tag and Text.
        Dim flg As Boolean = False

        If IsNumeric(TotArtigos.Tag) Then
            flg = True
            VlrTotal += CDbl(TotArtigos.Tag)
        End If

        If IsNumeric(TotOutros.Tag) Then
            flg = True
            VlrTotal += CDbl(TotOutros.Tag)
        End If

        If flg = True Then
            StrSQL = "SELECT ItmRqcCst, VlrRqcCst, PctRqcCst, FlgRqcCst FROM ReqEncCustos WHERE " & _
                     "UltRqcEnc = " & CodIntEncomenda
            Using ds As DataSet = Funções.BDSelect(StrSQL)
                If ds.Tables.Count = 0 Then
                Else
                    ' An exception in any cost row ends the loop, so the remaining rows are not
                    ' recomputed, and no message is shown.
                    Try
                        For Each CustoRow As DataRow In ds.Tables(0).Rows
                            ' A row with any of these four columns NULL is skipped and keeps its
                            ' stored value and percentage.
                            If CustoRow.IsNull("ItmRqcCst") = False AndAlso CustoRow.IsNull("VlrRqcCst") = False AndAlso CustoRow.IsNull("PctRqcCst") = False AndAlso CustoRow.IsNull("FlgRqcCst") = False Then
                                ' FlgRqcCst True means the amount is fixed and the percentage is
                                ' derived as ((base+value)/base-1)*100. Example: base 1000 and
                                ' value 50 give (1050/1000-1)*100 = 5. A base of 0 gives 0 rather
                                ' than dividing by zero.
                                If CBool(CustoRow("FlgRqcCst")) = True Then
                                    param(0).Campo = "VlrRqcCst"
                                    param(0).Tipo = DbType.Double
                                    param(0).Valor = CustoRow("VlrRqcCst")
                                    param(1).Campo = "PctRqcCst"
                                    param(1).Tipo = DbType.Double
                                    param(1).Valor = If(VlrTotal <> 0, ((VlrTotal + CDbl(CustoRow("VlrRqcCst"))) / VlrTotal - 1) * 100, 0)
                                Else
                                    ' Otherwise the percentage is fixed and the amount is derived.
                                    ' Example: base 1000 at 5% gives 50.
                                    param(0).Campo = "VlrRqcCst"
                                    param(0).Tipo = DbType.Double
                                    param(0).Valor = VlrTotal * (CDbl(CustoRow("PctRqcCst")) / 100)
                                    param(1).Campo = "PctRqcCst"
                                    param(1).Tipo = DbType.Double
                                    param(1).Valor = CustoRow("PctRqcCst")
                                End If
                                ' The update is keyed by order and item number. The list row is
                                ' matched on the item number formatted to two digits, so item 3
                                ' matches the text "03".
                                If Funções.BDActualizar("ReqEncCustos", param, "UltRqcEnc = " & CodIntEncomenda & _
                                                                                    " AND ItmRqcCst = " & CInt(CustoRow("ItmRqcCst"))) = True Then
                                    For Each LvItem As ListViewItem In LVCustos.Items
                                        If LvItem.Text = CInt(CustoRow("ItmRqcCst")).ToString("00") Then
                                            LvItem.SubItems(2).Text = CDbl(param(0).Valor).ToDecimal
                                            LvItem.SubItems(3).Text = CDbl(param(1).Valor).ToDecimal
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                ds.Clear()
            End Using
        End If

        '=================================================================================================

        StrSQL = "SELECT SUM(VlrRqcCst) As Total FROM ReqEncCustos WHERE " & _
                 "UltRqcEnc = " & CodIntEncomenda
        ' The sum is read after the updates above, so it reflects the recomputed amounts. A NULL
        ' sum leaves the Tag as "".
        Using ds As DataSet = Funções.BDSelect(StrSQL)
            If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
            Else
                Try
                    TotCustos.Tag = If(ds.Tables(0).Rows(0).IsNull("Total") = False, ds.Tables(0).Rows(0)("Total"), "")
                Catch ex As Exception
                    TotCustos.Tag = ""
                End Try
            End If
            ds.Clear()
        End Using

        ' Costs are added on top of the base. Example: articles 1000, others 200 and costs 60 give
        ' a Total of 1260. A numeric cost sum alone also sets flg.
        If IsNumeric(TotCustos.Tag) Then
            TotCustos.Text = CDbl(TotCustos.Tag).ToDecimal
            flg = True
            VlrTotal += CDbl(TotCustos.Tag)
        Else
            TotCustos.Text = ""
        End If

        If flg = True Then
            Total.Tag = VlrTotal
            Total.Text = VlrTotal.ToDecimal
        End If

        ' The Tags are passed as they stand, so a blank or non-numeric Tag reaches BDActualizar
        ' unchanged. The result of the update at the end is not checked.
        ParamTot(0).Campo = "VlrTotArt"
        ParamTot(0).Tipo = DbType.Double
        ParamTot(0).Valor = TotArtigos.Tag

        ParamTot(1).Campo = "VlrTotSrv"
        ParamTot(1).Tipo = DbType.Double
        ParamTot(1).Valor = TotOutros.Tag

        ParamTot(2).Campo = "VlrTotCst"
        ParamTot(2).Tipo = DbType.Double
        ParamTot(2).Valor = TotCustos.Tag

        ParamTot(3).Campo = "VlrTotEnc"
        ParamTot(3).Tipo = DbType.Double
        ParamTot(3).Valor = Total.Tag


        Funções.BDActualizar("ReqEnc", ParamTot, "UltRqcEnc = " & CodIntEncomenda)
    End Sub

#End Region

#Region "Carregar Combos"

    ''' <summary>
    ''' Refills the combo with the distinct non-empty NomEmpres values of ReqEnc. A blank first
    ''' entry lets the user choose none.
    ''' </summary>
    Public Sub CarregarCodEncomenda01()

        Dim StrSQL As String = String.Empty
        Dim StrSQL1 As String = String.Empty

        With CBCodEnc01
            ' The current text is kept before Items.Clear wipes the selection. It is restored only
            ' if the same value is still present after the reload.
            StrSQL1 = .Text
            .Items.Clear()
            .Items.Add("")
        End With

        StrSQL = "SELECT NomEmpres FROM ReqEnc " & _
                 "GROUP BY NomEmpres " & _
                 "ORDER BY NomEmpres"

        Using ds As DataSet = Funções.BDSelect(StrSQL)
            If ds.Tables.Count = 0 Then
            Else
                Try
                    For Each reg As DataRow In ds.Tables(0).Rows
                        ' GROUP BY yields each name once; NULL and empty names are not added.
                        If reg.IsNull("NomEmpres") = False AndAlso reg("NomEmpres") <> "" Then CBCodEnc01.Items.Add(reg("NomEmpres"))
                    Next
                Catch ex As Exception
                End Try
            End If
            ds.Clear()
        End Using

        If CBCodEnc01.Items.IndexOf(StrSQL1) <> -1 Then CBCodEnc01.SelectedIndex = CBCodEnc01.Items.IndexOf(StrSQL1)
    End Sub

    ''' <summary>
    ''' Same reload-and-restore pattern as CarregarCodEncomenda01, applied to the distinct SitEncome
    ''' values.
    ''' </summary>
    Public Sub CarregarCodEncomenda02()

        Dim StrSQL As String = String.Empty
        Dim StrSQL1 As String = String.Empty

        With CBCodEnc02
            StrSQL1 = .Text
            .Items.Clear()
            .Items.Add("")
        End With

        StrSQL = "SELECT SitEncome FROM ReqEnc " & _
                 "GROUP BY SitEncome " & _
                 "ORDER BY SitEncome"
        Using ds As DataSet = Funções.BDSelect(StrSQL)
            If ds.Tables.Count = 0 Then
            Else
                Try
                    For Each reg As DataRow In ds.Tables(0).Rows
                        If reg.IsNull("SitEncome") = False AndAlso reg("SitEncome") <> "" Then CBCodEnc02.Items.Add(reg("SitEncome"))
                    Next
                Catch ex As Exception
                End Try
            End If
            ds.Clear()
        End Using

        If CBCodEnc02.Items.IndexOf(StrSQL1) <> -1 Then CBCodEnc02.SelectedIndex = CBCodEnc02.Items.IndexOf(StrSQL1)

    End Sub

#End Region


    ''' <summary>
    ''' RegCondPagamento acts as a cache. Parametros reloads it only when its code is empty or
    ''' differs from the code held in CodCondPagamento.Tag. Either way, the control then shows the
    ''' cached code and its text in upper case.
    ''' </summary>
    Public Sub CarregarCondPagamento()
        With RegCondPagamento
            If String.IsNullOrEmpty(.CodCondPagamento) OrElse .CodCondPagamento <> CStr(CodCondPagamento.Tag) Then
                .CodCondPagamento = CStr(CodCondPagamento.Tag)
                Parametros.CarregarCondPagamento(RegCondPagamento)
            End If

            CodCondPagamento.Tag = .CodCondPagamento
            CodCondPagamento.Text = .Texto.ToUpper
        End With
    End Sub


    ''' <summary>
    ''' Shows one supplier's quoted and received data in the article and other-line lists. Type 'M'
    ''' rows update LVArtigosEnc and type 'O' rows update LVOutrosEnc, and rows of any other type
    ''' are ignored.
    ''' </summary>
    Public Sub CarregarConsulta(ByVal Forneced As String)

        Dim StrSQL As String = String.Empty
        Dim QtdSol As Double = 0
        Dim VlrArtEnc As Double = 0
        Dim VlrSubEncServ As Double = 0

        ' These columns are cleared first so a row with no data for this supplier does not keep
        ' the previous supplier's values.
        For Each ArtsEnc As ListViewItem In LVArtigosEnc.Items
            ArtsEnc.SubItems(4).Text = ""
            ArtsEnc.SubItems(6).Text = ""
            ArtsEnc.SubItems(7).Text = ""
            ArtsEnc.SubItems(8).Text = ""
            ArtsEnc.SubItems(9).Text = ""
        Next

        For Each OutrosEnc As ListViewItem In LVOutrosEnc.Items
            OutrosEnc.SubItems(3).Text = ""
            OutrosEnc.SubItems(4).Text = ""
            OutrosEnc.SubItems(5).Text = ""
            OutrosEnc.SubItems(6).Text = ""

        Next

        StrSQL = "SELECT CodTipReg, ItmEncArt, CodArtigo, QtdArtEnc, QtdArtRec, CstArtEnc, ItmEncSrv, SubVlrEnc, DesVlrEnc, TotVlrEnc, TotVlrRec, FlgArtFim FROM ReqEncItemConsul WHERE " & _
                 "UltRqcEnc = " & CodIntEncomenda & " AND " & _
                 "CodForNcd = '" & Funções.FixString(Forneced) & "'"
        Using ds As DataSet = Funções.BDSelect(StrSQL)
            If ds.Tables.Count = 0 Then
            Else
                Try
                    For Each EncReqItemC As DataRow In ds.Tables(0).Rows
                        If EncReqItemC.IsNull("CodTipReg") = False AndAlso EncReqItemC("CodTipReg").ToString.ToUpper = "M" Then
                            If EncReqItemC.IsNull("ItmEncArt") = False AndAlso EncReqItemC.IsNull("CodArtigo") = False Then
                                ' An article line needs both the item number in its text and the
                                ' article code in its Tag to match. Rows without a matching line
                                ' are skipped.
                                Dim DadosArtigos = LVArtigosEnc.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X) CInt(X.Text) = CInt(EncReqItemC("ItmEncArt")) AndAlso X.Tag = EncReqItemC("CodArtigo"))
                                If DadosArtigos IsNot Nothing Then
                                    ' FlgArtFim marks an article as finished: it is drawn in gray
                                    ' with image 2 whatever the quantities.
                                    Dim Artigofim As Boolean = CBool(If(EncReqItemC.IsNull("FlgArtFim") = False, EncReqItemC("FlgArtFim"), False))

                                    QtdSol = If(EncReqItemC.IsNull("QtdArtEnc") = False, CDbl(EncReqItemC("QtdArtEnc")), 0)
                                    If EncReqItemC.IsNull("QtdArtRec") = False Then DadosArtigos.SubItems(4).Text = Funções.FormatarNumero(CDbl(EncReqItemC("QtdArtRec")))
                                    If Artigofim = False Then
                                        If EncReqItemC.IsNull("QtdArtRec") = False Then
                                            DadosArtigos.SubItems(4).Text = Funções.FormatarNumero(CDbl(EncReqItemC("QtdArtRec")))
                                            ' Image index follows receipt progress. Received 0
                                            ' gives 0, partial gives 1, and full or more gives 2.
                                            ' Example: ordered 10 and received 4 gives 1, and
                                            ' received 10 gives 2. An ordered quantity of 0 leaves
                                            ' the image unchanged.
                                            If QtdSol <> 0 And CDbl(EncReqItemC("QtdArtRec")) = 0 Then
                                                DadosArtigos.ImageIndex = 0
                                            ElseIf QtdSol <> 0 And QtdSol > CDbl(EncReqItemC("QtdArtRec")) Then
                                                DadosArtigos.ImageIndex = 1
                                            ElseIf QtdSol <> 0 And QtdSol <= CDbl(EncReqItemC("QtdArtRec")) Then
                                                DadosArtigos.ImageIndex = 2
                                            End If
                                        Else
                                            DadosArtigos.ImageIndex = 0
                                        End If
                                    Else
                                        DadosArtigos.ForeColor = Drawing.Color.Gray
                                        DadosArtigos.ImageIndex = 2
                                    End If

                                    If EncReqItemC.IsNull("CstArtEnc") = False Then
                                        ' Unit cost is shown with three decimals, while the totals
                                        ' use ToDecimal.
                                        DadosArtigos.SubItems(6).Text = CDbl(EncReqItemC("CstArtEnc")).ToString("#,##0.000")
                                    End If

                                    If EncReqItemC.IsNull("DesVlrEnc") = False Then
                                        DadosArtigos.SubItems(7).Text = CDbl(EncReqItemC("DesVlrEnc"))
                                    End If

                                    If EncReqItemC.IsNull("TotVlrEnc") = False Then
                                        VlrSubEncServ += CDbl(EncReqItemC("TotVlrEnc"))
                                        DadosArtigos.SubItems(8).Text = CDbl(EncReqItemC("TotVlrEnc")).ToDecimal
                                    End If

                                    If EncReqItemC.IsNull("TotVlrRec") = False Then
                                        DadosArtigos.SubItems(9).Text = CDbl(EncReqItemC("TotVlrRec")).ToDecimal
                                    End If
                                    If Artigofim = True Then
                                        DadosArtigos.ForeColor = Drawing.Color.Gray
                                    End If
                                End If
                            End If
                        ElseIf EncReqItemC.IsNull("CodTipReg") = False AndAlso EncReqItemC("CodTipReg").ToString.ToUpper = "O" Then
                            If EncReqItemC.IsNull("ItmEncSrv") = False Then
                                ' Other lines are matched on item number alone, with no Tag check.
                                Dim DadosOutro = LVOutrosEnc.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X) CInt(X.Text) = CInt(EncReqItemC("ItmEncSrv")))
                                If DadosOutro IsNot Nothing Then
                                    If Not EncReqItemC.IsNull("SubVlrEnc") Then DadosOutro.SubItems(3).Text = CDbl(EncReqItemC("SubVlrEnc")).ToDecimal
                                    If Not EncReqItemC.IsNull("DesVlrEnc") Then DadosOutro.SubItems(4).Text = CDbl(EncReqItemC("DesVlrEnc"))
                                    If Not EncReqItemC.IsNull("TotVlrEnc") Then
                                        VlrArtEnc += CDbl(EncReqItemC("TotVlrEnc"))
                                        DadosOutro.SubItems(5).Text = CDbl(EncReqItemC("TotVlrEnc")).ToDecimal
                                    End If
                                    If Not EncReqItemC.IsNull("TotVlrRec") Then
                                        DadosOutro.SubItems(6).Text = CDbl(EncReqItemC("TotVlrRec")).ToDecimal
                                        ' Image 2 marks an other line that has a received value,
                                        ' and image 0 one without.
                                        DadosOutro.ImageIndex = 2
                                    Else
                                        DadosOutro.ImageIndex = 0
                                    End If
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' Any exception shows the Erro dialog with its message, and rows after the
                    ' failing one are not loaded.
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            ds.Clear()
        End Using

        ' VlrSubEncServ holds the article-line sum and VlrArtEnc the other-line sum. Each label
        ' stays blank when its list is empty.
        SubTotEncArtigo.Text = If(LVArtigosEnc.Items.Count <> 0, VlrSubEncServ.ToDecimal, "")
        SubTotEncOutros.Text = If(LVOutrosEnc.Items.Count <> 0, VlrArtEnc.ToDecimal, "")

        ' In edit mode the totals are recalculated and persisted. CalcularCustoOutrosEnc works on
        ' the supplier selected in CBConsultasOutros, not on the Forneced argument.
        If Alterar = True And LVArtigosEnc.Items.Count <> 0 Then
            CalcularCustoArtigosEnc()
        End If
        If Alterar = True And LVOutrosEnc.Items.Count <> 0 Then
            CalcularCustoOutrosEnc()
        End If
    End Sub



End Class
