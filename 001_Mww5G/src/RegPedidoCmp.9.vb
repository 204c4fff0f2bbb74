' Recomputes the reception state of the purchase request open in this form, and saves that state
' when it changes. It first rewrites the ordered quantities of the request's article lines from
' sums in ReqEncCompra and shows them in LVArtigos. It then reads ItReqCompra to rate the articles
' and the other items as EMI, PAR or REC. Those ratings, and whether LVEncomendas, LVArtigos and
' LVOutros hold rows, choose the code placed in Estado.Tag; a T code also fills the completion
' date and time fields. After VerificarEstadoPedido runs, a tag that differs from EstadoOrigem is
' written to ReqCompra and, when the form was opened with the AbrirEncomenda tag, shown in row Reg
' of the main request list.
Partial Public Class RegPedidoCmp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds an Int32 order code paired with a Boolean flag.
    ''' </summary>
    Public Class EncNovas
        Public Property CodEncomenda As Int32
        Public Property NovaEncomenda As Boolean
    End Class

    ''' <summary>
    ''' Reads CodIntPedido, EstadoOrigem and the three ListViews as they stand, so it must run after
    ''' they hold the loaded request; when LVEncomendas, LVArtigos and LVOutros are all empty, no
    ''' branch below assigns Estado.Tag and it keeps its previous value.
    ''' </summary>
    Public Sub VerificarRecepcaoPedido()
        ' ******************************************************************************************************************************
        ' VERIFICAR SE EXISTEM FECHOS RECPECIONADOS NO PEDIDOS
        ' ******************************************************************************************************************************
        Dim SQL As String = String.Empty
        ' Both ratings start as EMI, so an empty list, an empty result or a total of zero leaves
        ' them at "not yet received".
        Dim TotGerArtRec As String = "EMI" : Dim TotGerOutRec As String = "EMI"
        ' A one-slot array reused for every QtdArtPed update; it is resized to two slots before
        ' the final save.
        Dim Param(0) As ObsaRen.Functions.Param
        '<---Variáveis -----------------------------------------------------------------------------------------------------------------
        Dim NumTotRqcArt As Double = 0 : Dim NumTotRecArt As Double = 0
        ' For other items, rows are counted rather than amounts: all rows, and rows that have a
        ' received value.
        Dim NumTotOutAcr As Double = 0 : Dim NumTotRecOut As Double = 0
        ' True when a line carries FlgArtFim; such a line counts as fully received whatever its
        ' recorded quantity.
        Dim FlgBreakArt As Boolean = False
        ' ******************************************************************************************************************************

        ' ******************************************************************************************************************************
        ' VERIFICAR SE EXISTEM EM PEDIDOS DE COMPRAS
        ' ******************************************************************************************************************************
        If LVArtigos.Items.Count <> 0 Then
            'Como o fecho das encomendas ainda não foi executado, "limpar" todas as quantidade já que existe uma requisição
            Param(0).Campo = "QtdArtPed"
            Param(0).Tipo = DbType.Double
            Param(0).Valor = ""

            ' Every manual line is reset first, so lines that match no grouped order row below
            ' stay empty; column 3 is zeroed only when the reset succeeds.
            If Funções.BDActualizar("ItReqCompra", Param, "UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M'") = True Then
                For Each Item As ListViewItem In LVArtigos.Items
                    Item.SubItems(3).Text = Funções.FormatarNumero(0)
                Next
            End If

            ' Verificar nas encomendas que ainda não estão relacionadas numa requisição
            SQL = "SELECT ItmCmpArt, SUM(QtdArtEnc) AS Total FROM ReqEncCompra" & Space(1) &
                    "WHERE NOT ItmEncArt IS NULL AND UltReqCmp = " & CodIntPedido & " GROUP BY UltReqCmp, ItmCmpArt"

            Using Dt As DataSet = Funções.BDSelect(SQL)
                If Dt.Tables.Count <> 0 Then
                    Try
                        For Each Linha As DataRow In Dt.Tables(0).Rows
                            If Linha.IsNull("ItmCmpArt") = False Then
                                ' Param(0) keeps Campo and Tipo from the reset; only Valor changes
                                ' per row, and a zero total is written with the same empty value
                                ' as the reset.
                                Param(0).Valor = If(Linha("Total") <> 0, Linha("Total"), "")

                                ' Targets the request line whose ItmEncArt equals the grouped
                                ' ItmCmpArt; a failed update ends the loop, leaving later lines
                                ' with the reset value.
                                If Funções.BDActualizar("ItReqCompra", Param, "UltReqCmp = " & CodIntPedido & " AND ItmEncArt = " & Linha("ItmCmpArt")) = True Then
                                    'Pesquisar o itm artigo correcto para actualizar com o resultado da soma da quantidade encomendada
                                    For Each Item As ListViewItem In LVArtigos.Items
                                        ' Item texts are two-digit keys, e.g. ItmCmpArt 7 becomes
                                        ' "07"; a value of 100 or more gives three digits.
                                        If Item.Text = CInt(Linha("ItmCmpArt")).ToString("00") Then
                                            Item.SubItems(3).Text = Funções.FormatarNumero(If(Linha("Total") <> 0, CDbl(Linha("Total")), 0))
                                        End If
                                    Next
                                Else
                                    Exit For
                                End If
                            End If
                        Next
                    Catch Ex As Exception
                    End Try
                End If

                Dt.Clear()
            End Using

            ' Rereads the manual lines after the updates above.
            SQL = "SELECT QtdArtEnc, QtdArtRec, FlgArtFim FROM ItReqCompra WHERE" & Space(1) &
                  "UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M'"

            Using Dt As DataSet = Funções.BDSelect(SQL)
                If Dt.Tables.Count <> 0 Then
                    Try
                        For Each Linha As DataRow In Dt.Tables(0).Rows
                            ' An error on any row ends the loop through the empty Catch, keeping
                            ' the totals gathered from earlier rows.
                            FlgBreakArt = If(Linha.IsNull("FlgArtFim") = False, Linha("FlgArtFim"), False)

                            If Linha.IsNull("QtdArtEnc") = False Then
                                NumTotRqcArt += CDbl(Linha("QtdArtEnc"))
                                ' E.g. a fixed line ordered 10 with 4 received adds 10 to both
                                ' totals, so it counts as complete.
                                If FlgBreakArt = True Then NumTotRecArt += CDbl(Linha("QtdArtEnc"))
                            End If

                            ' Unfixed lines add their recorded received quantity instead.
                            If Linha.IsNull("QtdArtRec") = False And FlgBreakArt = False Then NumTotRecArt += CDbl(Linha("QtdArtRec"))
                        Next
                    Catch Ex As Exception
                    End Try
                End If

                ' Artigos - Verificar o estado de recepção
                '---------------------------------------------------------------------------------------------
                If (NumTotRqcArt <> 0 And NumTotRecArt = 0) Then
                    TotGerArtRec = "EMI" ' "Em recepção" > "Por receber"

                ElseIf (NumTotRqcArt <> 0 And NumTotRecArt < NumTotRqcArt) Then
                    TotGerArtRec = "PAR"    ' "Parcialmente recebida"

                ElseIf (NumTotRqcArt <> 0 And NumTotRecArt >= NumTotRqcArt) Then
                    TotGerArtRec = "REC"

                    ' Verificar se todos os artigos foram recebidos na totalidade ou estão fixados
                    If Dt.Tables.Count <> 0 Then
                        Try
                            For Each Linha As DataRow In Dt.Tables(0).Rows
                                FlgBreakArt = If(Linha.IsNull("FlgArtFim") = False, Linha("FlgArtFim"), False)

                                If FlgBreakArt = False AndAlso (Linha.IsNull("QtdArtEnc") = False And Linha.IsNull("QtdArtRec") = False) Then
                                    If CDbl(Linha("QtdArtEnc")) <> 0 And CDbl(Linha("QtdArtRec")) < CDbl(Linha("QtdArtEnc")) Then TotGerArtRec = "PAR"
                                End If
                            Next
                        Catch Ex As Exception
                        End Try
                    End If
                End If

                Dt.Clear()
            End Using
        End If

        ' Outros - Verificar o estado de recepção
        '---------------------------------------------------------------------------------------------
        If LVOutros.Items.Count <> 0 Then
            ' A row counts as received as soon as TotVlrRec is non-null, whatever its amount.
            SQL = "SELECT TotVlrRec FROM ItReqCompra WHERE UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'O'"

            Using Dt As DataSet = Funções.BDSelect(SQL)
                If Dt.Tables.Count <> 0 Then
                    Try
                        For Each Linha As DataRow In Dt.Tables(0).Rows
                            NumTotOutAcr += 1

                            If Linha.IsNull("TotVlrRec") = False Then NumTotRecOut += 1
                        Next
                    Catch Ex As Exception
                    End Try
                End If

                Dt.Clear()
            End Using

            ' E.g. three rows with one received give 3 and 1, so the rating is PAR.
            If (NumTotOutAcr <> 0 And NumTotRecOut = 0) Then
                TotGerOutRec = "EMI"        ' "Em recepção" > "Por receber"

            ElseIf (NumTotOutAcr <> 0 And NumTotRecOut <> NumTotOutAcr) Then
                TotGerOutRec = "PAR"

            ElseIf (NumTotOutAcr <> 0 And NumTotRecOut = NumTotOutAcr) Then
                TotGerOutRec = "REC"
            End If
        End If
        ' ******************************************************************************************************************************

        ' ******************************************************************************************************************************
        ' VERIFICAR SE EXISTEM EM FECHOS
        ' ******************************************************************************************************************************
        If LVEncomendas.Items.Count <> 0 Then
            ' When orders exist, T needs every list that has rows to be rated REC; any other case
            ' gives E.
            If LVArtigos.Items.Count <> 0 And LVOutros.Items.Count <> 0 Then ' ************ Artigos + Outras
                If (TotGerArtRec = "REC" And TotGerOutRec = "REC") Then
                    Estado.Tag = "T"
                Else
                    Estado.Tag = "E"
                End If

            ElseIf LVArtigos.Items.Count <> 0 And LVOutros.Items.Count = 0 Then ' ******* Artigos
                If TotGerArtRec = "REC" Then
                    Estado.Tag = "T"
                Else
                    Estado.Tag = "E"
                End If

            ElseIf LVArtigos.Items.Count = 0 And LVOutros.Items.Count <> 0 Then ' ******* Outras
                If TotGerOutRec = "REC" Then
                    Estado.Tag = "T"
                Else
                    Estado.Tag = "E"
                End If

            Else ' 'Sem artigos? Isso ainda pode não ser requisitado e manter-se a "Por receber"
                Estado.Tag = "E"
            End If

        Else
            ' Without orders, articles plus others never give T here: REC or PAR gives E,
            ' otherwise A.
            If LVArtigos.Items.Count <> 0 And LVOutros.Items.Count <> 0 Then ' ************ Artigos + Outras
                If (TotGerArtRec = "REC" Or TotGerArtRec = "PAR") Then
                    Estado.Tag = "E"
                Else
                    Estado.Tag = "A"
                End If

            ElseIf LVArtigos.Items.Count <> 0 And LVOutros.Items.Count = 0 Then ' ******* Artigos
                If TotGerArtRec = "REC" Then
                    Estado.Tag = "T"

                ElseIf TotGerArtRec = "PAR" Then
                    Estado.Tag = "E"

                Else
                    Estado.Tag = "A"
                End If

            ElseIf LVArtigos.Items.Count = 0 And LVOutros.Items.Count <> 0 Then ' ******* Outras
                ' Other items alone, without orders, always give A whatever TotGerOutRec holds.
                Estado.Tag = "A"
            End If
        End If

        ' ******************************************************************************************************************************
        ' ALTERAR PARA O ESTADO CONCLUIDO(T) E ACTUALIZAR A DATA FECHO DO PEDIDO
        ' ******************************************************************************************************************************
        If Estado.Tag = "T" Then ' <---- Estado=Concluido
            ' The DateTime default means no date is set yet; an existing completion date is kept,
            ' so repeated calls don't move it.
            If DataConcluPedido = Nothing Then DataConcluPedido = Now
            DataConclusao.Text = DataConcluPedido.ToString(Propriedades.DateFormat)
            HoraConclusao.Text = DataConcluPedido.ToString("HH:mm")
        Else
            ' Clearing the fields makes the save below write no completion date for any state but
            ' T.
            DataConclusao.Text = "" : HoraConclusao.Text = ""
        End If

        ' ******************************************************************************************************************************
        ' VERIFICAR O ESTADO DO PEDIDO
        ' ******************************************************************************************************************************
        VerificarEstadoPedido()

        ' ******************************************************************************************************************************
        ' VERIFICAR SE EXISTEM ALTERAÇÕES PARA REGISTAR
        ' ******************************************************************************************************************************
        If EstadoOrigem <> Estado.Tag Then
            ' ReDim without Preserve discards the QtdArtPed settings, so both slots are filled
            ' anew.
            ReDim Param(1)     ' 0 - Estado do Pedido
            Param(0).Campo = "StaPedTrb"
            Param(0).Tipo = DbType.String
            Param(0).Valor = Estado.Tag

            Param(1).Campo = "DatConClu"
            Param(1).Tipo = DbType.DateTime
            ' The date is rebuilt from the shown texts, e.g. the date text plus " 14:30"; if the
            ' state is not T or the text does not parse, the empty value is written.
            Param(1).Valor = If(Estado.Tag = "T" And IsDate(DataConclusao.Text & Space(1) & HoraConclusao.Text), CDate(DataConclusao.Text & Space(1) & HoraConclusao.Text), "")

            ' Efectivar o estado do pedido e actualizar todos os itens de artigos e outras verbas
            If Funções.BDActualizar("ReqCompra", Param, "UltReqCmp = " & CodIntPedido) = True Then
                Dim Item As ListViewItem

                'Emitir o estado do pedido no ListView central(3)
                If Me.Tag = "AbrirEncomenda" Then
                    ' Reg is the index of this request's row in the main list that opened the
                    ' form.
                    Item = Principal.PedCompra.LVPedidos.Items(Reg)

                    ' Each code maps to a text from LoadString, a colour and an image index; N, T
                    ' and H rows are greyed. P, N and H are not assigned in this method.
                    Select Case Estado.Tag
                        Case "P" ' Pendente
                            Item.SubItems(4).Text = Funções.LoadString("F1668") : Item.ForeColor = SystemColors.WindowText : Item.ImageIndex = 0
                        Case "A" ' Por rececionar
                            Item.SubItems(4).Text = Funções.LoadString("F1669") : Item.ForeColor = SystemColors.WindowText : Item.ImageIndex = 1
                        Case "N" ' Anulado
                            Item.SubItems(4).Text = Funções.LoadString("F1670") : Item.ForeColor = Color.Gray : Item.ImageIndex = 2
                        Case "E" ' Em recepção
                            Item.SubItems(4).Text = Funções.LoadString("F1671") : Item.ForeColor = SystemColors.WindowText : Item.ImageIndex = 3
                        Case "T" ' Terminado
                            Item.SubItems(4).Text = Funções.LoadString("F1672") : Item.ForeColor = Color.Gray : Item.ImageIndex = 4
                        Case "H" ' Sustido
                            Item.SubItems(4).Text = Funções.LoadString("F1673") : Item.ForeColor = Color.Gray : Item.ImageIndex = 7
                    End Select

                    ' Keeps the updated row selected, focused and scrolled into view.
                    Item.Selected = True : Item.Focused = True : Item.EnsureVisible()
                    Item = Nothing
                End If
            End If
        End If
    End Sub

End Class
