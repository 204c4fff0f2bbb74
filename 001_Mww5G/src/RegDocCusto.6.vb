' Keeps a cost document's totals, its allocation status and its stored rows in step with the
' allocation lines recorded against it in Cadap, all keyed by CodIntDocCusto.
' ActualizarValorDocumentoCusto sums those lines, writes the sums into Gastos and into the value
' boxes, then calls CalcularImputacao, which derives the percentages and status label from
' Valor.Tag and ValorImputado.Tag. ApagarDocumentoCusto deletes the document with its lines and
' stock movements, re-consolidates the affected items and lots, and refreshes linked orders. Each
' box keeps the raw number in Tag and the formatted number in Text, so both are set together.
Imports ObsaRen
Partial Public Class RegDocCusto
    Inherits Form

#Region "Ref Funções em MODULES"
#End Region

    Public Sub ActualizarValorDocumentoCusto()
        Dim Sql As String = String.Empty
        Dim Param(7) As Functions.Param
        Dim PrcValor As Decimal = 0
        Dim PrcValorLoc As Decimal = 0
        Dim PrcValorIva As Decimal = 0
        Dim PrcValorIvaLoc As Decimal = 0
        Dim PrcTotal As Decimal = 0
        Dim PrcTotalLoc As Decimal = 0
        ' Alterar is held False while the boxes are rewritten and set back to True only at the end
        ' of the method.
        Alterar = False
        ' With CBValorFixo unchecked all six totals come from the lines and are written to Gastos;
        ' with it checked only the allocated amount is refreshed and the document's own values are
        ' left as they are.
        If CBValorFixo.Checked = False Then
            ' With no lines listed the query is skipped, so every total stays 0 and Gastos is
            ' written with zeros.
            If LVDocCusto.Items.Count <> 0 Then
                Sql = "SELECT SUM(ValAptReg) As Valor, SUM(ValAptRegLoc) As ValorLoc, SUM(ValVliReg) As ValorIva, SUM(ValVliRegLoc) As ValorIvaLoc, SUM(ValIvaReg) As ValorTotal, SUM(ValIvaRegLoc) As ValorTotalLoc " & "FROM Cadap WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
                Using Registos As DataSet = Funções.BDSelect(Sql)
                    If (Registos.Tables.Count <> 0) AndAlso (Registos.Tables(0).Rows.Count <> 0) Then
                        Try
                            With Registos.Tables(0).Rows(0)
                                ' SUM gives NULL when no Cadap row matches, so each null maps to
                                ' 0; a conversion error is swallowed and leaves the remaining
                                ' totals at 0.
                                PrcValor = If(.IsNull("Valor"), 0, .Item("Valor"))
                                PrcValorLoc = If(.IsNull("ValorLoc"), 0, .Item("ValorLoc"))
                                PrcValorIva = If(.IsNull("ValorIva"), 0, .Item("ValorIva"))
                                PrcValorIvaLoc = If(.IsNull("ValorIvaLoc"), 0, .Item("ValorIvaLoc"))
                                PrcTotal = If(.IsNull("ValorTotal"), 0, .Item("ValorTotal"))
                                PrcTotalLoc = If(.IsNull("ValorTotalLoc"), 0, .Item("ValorTotalLoc"))
                            End With
                        Catch ex As Exception

                        End Try
                    End If
                    Registos.Clear()
                End Using
            End If

            ' Eight parameters fill Param(0) to Param(7); ImpGastos and ImpGastosLoc take the same
            ' net sums as VlrGastos and VlrGastosLoc.
            Param(0).Campo = "VlrGastos" : Param(0).Tipo = DbType.Double : Param(0).Valor = PrcValor
            Param(1).Campo = "VlrGastosLoc" : Param(1).Tipo = DbType.Double : Param(1).Valor = PrcValorLoc
            Param(2).Campo = "VliGastos" : Param(2).Tipo = DbType.Double : Param(2).Valor = PrcValorIva
            Param(3).Campo = "VliGastosLoc" : Param(3).Tipo = DbType.Double : Param(3).Valor = PrcValorIvaLoc
            Param(4).Campo = "IvaGastos" : Param(4).Tipo = DbType.Double : Param(4).Valor = PrcTotal
            Param(5).Campo = "IvaGastosLoc" : Param(5).Tipo = DbType.Double : Param(5).Valor = PrcTotalLoc
            Param(6).Campo = "ImpGastos" : Param(6).Tipo = DbType.Double : Param(6).Valor = PrcValor
            Param(7).Campo = "ImpGastosLoc" : Param(7).Tipo = DbType.Double : Param(7).Valor = PrcValorLoc

            ' The boxes change only when the Gastos update succeeds; on failure they keep their
            ' old values, yet CalcularImputacao still runs below.
            If Funções.BDActualizar("Gastos", Param, "CodGastos ='" & Funções.FixString(CodIntDocCusto) & "'") = True Then
                ' Local-currency sums are shown only when a local currency is set and differs from
                ' the global one; with MoedaLocal empty the base sums are used.
                If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                    Valor.Tag = PrcValorLoc : Valor.Text = PrcValorLoc.ToDecimal
                    ValorIVA.Tag = PrcValorIvaLoc : ValorIVA.Text = PrcValorIvaLoc.ToDecimal
                    ValorTotal.Tag = PrcTotalLoc : ValorTotal.Text = PrcTotalLoc.ToDecimal
                    ' With no lines the allocated box shows blank text and a Tag of 0, which
                    ' CalcularImputacao reads as nothing allocated.
                    ValorImputado.Tag = If(LVDocCusto.Items.Count <> 0, PrcValorLoc, 0) : ValorImputado.Text = If(LVDocCusto.Items.Count <> 0, PrcValorLoc.ToDecimal, "")
                Else
                    Valor.Tag = PrcValor : Valor.Text = PrcValor.ToDecimal
                    ValorIVA.Tag = PrcValorIva : ValorIVA.Text = PrcValorIva.ToDecimal
                    ValorTotal.Tag = PrcTotal : ValorTotal.Text = PrcTotal.ToDecimal
                    ValorImputado.Tag = If(LVDocCusto.Items.Count <> 0, PrcValor, 0) : ValorImputado.Text = If(LVDocCusto.Items.Count <> 0, PrcValor.ToDecimal, "")
                End If
            End If
        Else
            If LVDocCusto.Items.Count <> 0 Then
                Sql = "SELECT SUM(ValAptReg) As Valor, SUM(ValAptRegLoc) As ValorLoc FROM Cadap WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
                Using Registos As DataSet = Funções.BDSelect(Sql)
                    If (Registos.Tables.Count <> 0) AndAlso (Registos.Tables(0).Rows.Count <> 0) Then
                        Try
                            With Registos.Tables(0).Rows(0)
                                PrcValor = If(.IsNull("Valor"), 0, .Item("Valor"))
                                PrcValorLoc = If(.IsNull("ValorLoc"), 0, .Item("ValorLoc"))
                            End With
                        Catch ex As Exception

                        End Try
                    End If
                    Registos.Clear()
                End Using
                ' Same currency choice as above: local sum when a distinct local currency is set,
                ' base sum otherwise.
                ValorImputado.Tag = If(Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, PrcValorLoc, PrcValor) : ValorImputado.Text = If(Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, PrcValorLoc.ToDecimal, PrcValor.ToDecimal)
            Else
                ValorImputado.Tag = 0 : ValorImputado.Text = ""
            End If
        End If
        ' CalcularImputacao reads the Tags set above, so it has to run after them.
        CalcularImputacao()
        Alterar = True
    End Sub

    ''' <summary>
    ''' Returns True only when the Gastos row is deleted; False when the user declines the
    ''' confirmation or that delete fails.
    ''' </summary>
    Public Function ApagarDocumentoCusto() As Boolean
        Dim TmpArtigos As New List(Of SaidasArmazem)
        Dim Sql As String = String.Empty
        ' The boolean literal differs by engine; for any other MotorBD value the filter stays
        ' empty and every movement joined to the document's lines is selected.
        If Propriedades.MotorBD = "JET" Then
            Sql = "AND Cadap.FlgArmaze = True AND Movimentos.CodMovMto = 'S' AND Movimentos.FlgCnsLid = True "
        ElseIf Propriedades.MotorBD = "SQL" Then
            Sql = "AND Cadap.FlgArmaze = 1 AND Movimentos.CodMovMto = 'S' AND Movimentos.FlgCnsLid = 1 "
        End If
        ' The affected movements are read before anything is deleted, because once Movimentos and
        ' Cadap rows are gone this join can no longer find which items and lots to re-consolidate.
        Sql = "SELECT Movimentos.UltMovMto, Movimentos.CodArmaze, Movimentos.CodArtigo, Artigos.FlgArtLot, Movimentos.CodLotArt " & _
             "FROM ((Cadap LEFT JOIN Movimentos ON Cadap.UltAptReg = Movimentos.UltAptReg) " & _
             "LEFT JOIN Artigos ON Movimentos.CodArmaze = Artigos.CodArmaze AND Movimentos.CodArtigo = Artigos.CodArtigo) " & _
             "WHERE Cadap.CodGastos = '" & Funções.FixString(CodIntDocCusto) & "' " & Sql
        Using Registos As DataSet = Funções.BDSelect(Sql)
            If (Registos.Tables.Count <> 0) Then
                Try
                    For Each Linha As DataRow In Registos.Tables(0).Rows
                        ' The LEFT JOINs can return lines with no movement or item, so rows
                        ' missing a movement, warehouse or item code are skipped.
                        If Not Linha.IsNull("UltMovMto") AndAlso _
                           Not Linha.IsNull("CodArmaze") AndAlso Linha("CodArmaze") <> "" AndAlso _
                           Not Linha.IsNull("CodArtigo") AndAlso Linha("CodArtigo") <> "" Then
                            TmpArtigos.Add(New SaidasArmazem With {.CodIntMovimento = Linha("UltMovMto"), .CodArmazem = Linha("CodArmaze"), .CodArtigo = Linha("CodArtigo"), _
                            .FlgLote = If(Linha.IsNull("FlgArtLot"), False, Linha("FlgArtLot")), .CodLote = If(Linha.IsNull("CodLotArt"), "", Linha("CodLotArt"))})
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
            Registos.Clear()
        End Using
        ' The confirmation and the deletion of lines and movements happen only when Aplicar is
        ' enabled; otherwise the method goes straight to deleting the Gastos row.
        If Aplicar.Enabled = True Then
            If MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                If LVDocCusto.Items.Count <> 0 Then
                    Cursor = Cursors.WaitCursor
                    If Propriedades.MotorBD = "JET" Then
                        ' Movements are deleted before the Cadap lines, since this join through
                        ' Cadap is what identifies them.
                        Sql = "DELETE T.* FROM Movimentos AS T LEFT JOIN Cadap ON T.UltAptReg = Cadap.UltAptReg " & _
                             "WHERE Cadap.CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Sql = "DELETE Movimentos FROM Movimentos LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg " & _
                             "WHERE Cadap.CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
                    End If
                    Funções.BDDelete(Sql)

                    ' The list view is cleared only when the Cadap delete reports success.
                    If Funções.BDDelete("DELETE FROM Cadap WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'") = True Then
                        LVDocCusto.Items.Clear()
                    End If
                    ' Each collected movement triggers item consolidation and balance refresh; its
                    ' MovLotes rows are deleted and the lot re-consolidated only for lot-tracked
                    ' items that carry a lot code.
                    For Each Movimento As SaidasArmazem In TmpArtigos
                        Funções.ConsolidarArtigo(Movimento.CodArmazem, Movimento.CodArtigo)
                        Main.ActualizarSaldoArtigo(Movimento.CodArmazem, Movimento.CodArtigo)
                        If Movimento.FlgLote = True And Movimento.CodLote <> "" Then
                            If Funções.BDDelete("DELETE FROM MovLotes WHERE UltMovMto = " & Movimento.CodIntMovimento) = True Then
                                Funções.ConsolidarArtigoLote(Movimento.CodArmazem, Movimento.CodArtigo, Movimento.CodLote)
                            End If
                        End If
                    Next
                    TmpArtigos.Clear()
                    Cursor = Cursors.Default
                End If
            Else
                Return False
            End If
        End If
        If Funções.BDDelete("DELETE FROM Gastos WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'") = True Then
            ' GastosEnc links are read before they are deleted so each linked order receipt can be
            ' refreshed first.
            Sql = "SELECT UltRqcEnc FROM GastosEnc WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
            Using Registos As DataSet = Funções.BDSelect(Sql)
                If (Registos.Tables.Count <> 0) Then
                    Try
                        For Each Linha As DataRow In Registos.Tables(0).Rows
                            If Not Linha.IsNull("UltRqcEnc") Then
                                Encomendas.ActualizarRecepcaoEncomenda(Linha("UltRqcEnc"), Principal.Utilizador.CodFuncionario)
                                Main.ActualizarEncomenda(Linha("UltRqcEnc"))
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
                Registos.Clear()
            End Using
            Funções.BDDelete("DELETE FROM GastosEnc WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'")
            Funções.BDDelete("DELETE FROM LinksGastos WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'")
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Example: Valor.Tag 200 and ValorImputado.Tag 150 with lines present give Imputar 25.0,
    ''' ValorImputar 50, Imputado 75.0 and status 1.
    ''' </summary>
    Public Sub CalcularImputacao()
        ' A non-numeric Valor.Tag counts as 0.
        Dim PrcValor As Decimal = If(IsNumeric(Valor.Tag), CDec(Valor.Tag), 0)
        If LVDocCusto.Items.Count <> 0 Then
            ' When the allocated amount equals the value, both remaining fields are left blank
            ' rather than showing zero.
            If IsNumeric(ValorImputado.Tag) AndAlso PrcValor - CDec(ValorImputado.Tag) <> 0 Then
                ' A zero value leaves the percentage blank, so there is no division by zero.
                Imputar.Text = If(PrcValor <> 0, CDbl((PrcValor - CDec(ValorImputado.Tag)) / PrcValor * 100).ToString("#0.0"), "")
                ValorImputar.Text = (PrcValor - CDec(ValorImputado.Tag)).ToDecimal
            Else
                Imputar.Text = ""
                ValorImputar.Text = ""
            End If
        Else
            ' With no lines the whole value is still to allocate, so the percentage is fixed at
            ' 100.0.
            Imputar.Text = CDbl(100).ToString("#0.0")
            ValorImputar.Text = PrcValor.ToString("#,##0.00")
        End If
        ' Blank unless the Tag is numeric, the value is non-zero and lines exist; the If operator
        ' evaluates only the chosen branch, so the division runs only in that case.
        Imputado.Text = If(IsNumeric(ValorImputado.Tag) And PrcValor <> 0 And LVDocCusto.Items.Count <> 0, CDbl(CDec(ValorImputado.Tag) / PrcValor * 100).ToString("#0.0"), "")
        ' Status codes: 2 no lines, 3 over-allocated, 0 exactly allocated, 1 under-allocated,
        ' blank when ValorImputado.Tag is not numeric.
        If (LVDocCusto.Items.Count = 0) Then
            EstadoDoc.Tag = 2
        ElseIf (IsNumeric(ValorImputado.Tag) AndAlso CDec(ValorImputado.Tag) > PrcValor) Then
            EstadoDoc.Tag = 3
        ElseIf (IsNumeric(ValorImputado.Tag) AndAlso CDec(ValorImputado.Tag) = PrcValor) Then
            EstadoDoc.Tag = 0
        ElseIf (IsNumeric(ValorImputado.Tag) AndAlso CDec(ValorImputado.Tag) < PrcValor) Then
            EstadoDoc.Tag = 1
        Else
            EstadoDoc.Tag = ""
        End If
        ' A blank status becomes -1 and falls to Case Else, which clears the label.
        Select Case If(IsNumeric(EstadoDoc.Tag), CInt(EstadoDoc.Tag), -1)
            Case 0
                EstadoDoc.Text = Funções.LoadString("F0017") : EstadoDoc.ForeColor = Drawing.Color.DarkGreen
            Case 1
                EstadoDoc.Text = Funções.LoadString("F0016") : EstadoDoc.ForeColor = Drawing.Color.Orange
            Case 2
                EstadoDoc.Text = Funções.LoadString("F0015") : EstadoDoc.ForeColor = System.Drawing.SystemColors.WindowText
            Case 3
                EstadoDoc.Text = Funções.LoadString("F0018") : EstadoDoc.ForeColor = Drawing.Color.DarkRed
            Case Else
                EstadoDoc.Text = "" : EstadoDoc.ForeColor = System.Drawing.SystemColors.WindowText
        End Select
    End Sub
End Class
