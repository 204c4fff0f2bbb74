' Sets which controls on the RegEncomenda form can be used, based on the order's status code held
' in EstadoEncomenda.Tag, and recomputes that status from the receipt data stored in the database.
' VerificarRecepcaoEncomenda reads the ReqEncItemConsul rows for this order and supplier, works
' out one status for articles and one for other items, and combines them into the Tag. It then
' calls VerificarEstadoEncomenda to refresh the controls, and writes StaRqcEnc to ReqEnc only when
' the Tag differs from EstadoOrigem. VerificarItemsPedido refreshes each linked purchase request
' and drops from LVPedidos any request the database no longer links to this order. All three work
' on form state: EstadoEncomenda.Tag, EncAnulada, CodIntEncomenda, CodIntFornecedor, EstadoOrigem,
' Me.Tag and Reg.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlTypes
Imports System.ComponentModel

Imports ObsaRen
Imports WinCtrl

Partial Public Class RegEncomenda
    Inherits Form

#Region "Publicos"

    ''' <summary>
    ''' Plain data holder for one additional note: its internal code, its sequence number and its
    ''' text, with no behaviour of its own.
    ''' </summary>
    Public Class NotaAdc
        Public Property CodIntNotaAdc() As Integer
        Public Property NroNotaAdc() As Integer
        Public Property TxtNotaAdc() As String
    End Class


#End Region


#Region "Habilita Campos"

    ''' <summary>
    ''' Sets the status label and the enabled or read-only state of every section of the form from
    ''' the code in EstadoEncomenda.Tag. The caller must set the Tag first. Only DRF, ENC, EMI, PAR
    ''' and REC are handled. Any other value, including an empty Tag, matches no Case and leaves
    ''' every control as it was. The settings are only as current as the flags and selection at the
    ''' moment of the call, so the method must be called again after EncAnulada, Me.Tag or the note
    ''' selection changes.
    ''' </summary>
    Public Sub VerificarEstadoEncomenda()

        Select Case EstadoEncomenda.Tag

            ' DRF opens everything for editing, just as ENC does. The one difference between them
            ' is the text LoadString gives to the Emitir button.
            Case "DRF"

                EstadoEncomenda.Text = LoadString("F5125")
                EstadoEncomenda.ForeColor = Color.MidnightBlue

                ' 1. Cabeçalho''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                Responsavel.Enabled = True
                ' In the editable states the whole header, including supplier, delivery place,
                ' payment terms, currency, dates and priority, can be changed. The post-issue
                ' states lock all of these same controls.
                CodResponsavel.Enabled = True
                Fornecedor.Enabled = True
                CBFornecedor.Enabled = True
                FornecedorLimpar.Enabled = True
                LocalEntrega.Enabled = True
                CodLocalEntrega.Enabled = True
                CondPagamento.Enabled = True
                CodCondPagamento.Enabled = True
                Moeda.Enabled = True
                CodMoeda.Enabled = True
                DataEnc.Enabled = True
                CBPrioridade.Enabled = True
                DataEncNcs.Enabled = True
                '**************************************************************************

                ' 2. Artigos'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                RemessaFinalMenuItem.Enabled = False
                ' The replace-article menu entry follows the EncParam.AlterarCusto setting instead
                ' of being switched on outright. The same rule is used in ENC, and in EMI and PAR
                ' while the order is not annulled.
                SubstituirArtigoMenuItem.Enabled = EncParam.AlterarCusto
                ' Final shipment is held off before issue. Only the EMI, PAR and REC branches can
                ' enable it.
                CBConsultaArt.Enabled = True
                IncluirArtigo.Enabled = True
                ExcluirArtigo.Enabled = True
                '**************************************************************************

                ' 3. Outros'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                CBConsultasOutros.Enabled = True
                IncluirOutros.Enabled = True
                ExcluirOutros.Enabled = True
                '**************************************************************************

                ' 4. Custos de Aquisição '''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                IncluirCusto.Enabled = True
                ExcluirCusto.Enabled = True
                '**************************************************************************

                ' 5. Consultas
                '**************************************************************************
                IncluirConsulta.Enabled = True
                ExcluirConsulta.Enabled = True
                '**************************************************************************

                ' 6. Fornecedores
                '**************************************************************************
                SelFornecedor.Enabled = True
                '**************************************************************************

                ' 7. Pedidos de Compras
                '**************************************************************************
                If Me.Tag = "AbrirEncomendaPedCompra" Or Me.Tag = "AbrirEncomendaPedCompraArtigo" Or Me.Tag = "AbrirEncomendaPedCompraOutro" Then
                    IncluirPedido.Enabled = False
                    AbrirPedido.Enabled = False
                    ExcluirPedido.Enabled = False
                Else
                    IncluirPedido.Enabled = True
                    AbrirPedido.Enabled = True
                    ExcluirPedido.Enabled = True
                End If
                '**************************************************************************

                ' 8. Notas Adicionais
                '**************************************************************************
                IncluirNotaAdc.Enabled = True
                IncluirNotaAdcMenuItem.Enabled = True
                ExcluirNotaAdc.Enabled = True
                ExcluirNotaAdcMenuItem.Enabled = True
                ' The note text can be edited only while a note is selected in LVNotasAdc. This
                ' reads the selection once, at the moment of the call.
                If LVNotasAdc.SelectedItems.Count <> 0 Then
                    DscNotaAdc.ReadOnly = False
                Else
                    DscNotaAdc.ReadOnly = True
                End If
                NotaAdcBaixo.Enabled = True
                NotaAdcBaixoMenuItem.Enabled = True
                NotaAdcCima.Enabled = True
                NotaAdcCimaMenuItem.Enabled = True
                '**************************************************************************

                ' 9. Emitir
                '**************************************************************************
                Emitir.Text = LoadString("F5128")
                Emitir.Enabled = True
                Reverter.Enabled = False
                Anular.Enabled = False
                '**************************************************************************

            Case "ENC"

                ' ENC repeats the DRF settings control for control. Only the Emitir caption key
                ' differs.
                EstadoEncomenda.Text = LoadString("F2699")
                EstadoEncomenda.ForeColor = Color.MidnightBlue

                ' 1. Cabeçalho''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                Responsavel.Enabled = True
                CodResponsavel.Enabled = True
                Fornecedor.Enabled = True
                CBFornecedor.Enabled = True
                FornecedorLimpar.Enabled = True
                LocalEntrega.Enabled = True
                CodLocalEntrega.Enabled = True
                CondPagamento.Enabled = True
                CodCondPagamento.Enabled = True
                Moeda.Enabled = True
                CodMoeda.Enabled = True
                DataEnc.Enabled = True
                CBPrioridade.Enabled = True
                DataEncNcs.Enabled = True
                '**************************************************************************

                ' 2. Artigos'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                RemessaFinalMenuItem.Enabled = False
                ' Same rule as in DRF: substitution depends on EncParam.AlterarCusto, and final
                ' shipment stays off until the order is issued.
                SubstituirArtigoMenuItem.Enabled = EncParam.AlterarCusto
                CBConsultaArt.Enabled = True
                IncluirArtigo.Enabled = True
                ExcluirArtigo.Enabled = True
                '**************************************************************************

                ' 3. Outros'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                CBConsultasOutros.Enabled = True
                IncluirOutros.Enabled = True
                ExcluirOutros.Enabled = True
                '**************************************************************************

                ' 4. Custos de Aquisição '''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                IncluirCusto.Enabled = True
                ExcluirCusto.Enabled = True
                '**************************************************************************

                ' 5. Consultas
                '**************************************************************************
                IncluirConsulta.Enabled = True
                ExcluirConsulta.Enabled = True
                '**************************************************************************

                ' 6. Fornecedores
                '**************************************************************************
                SelFornecedor.Enabled = True
                '**************************************************************************

                ' 7. Pedidos de Compras
                '**************************************************************************
                If Me.Tag = "AbrirEncomendaPedCompra" Or Me.Tag = "AbrirEncomendaPedCompraArtigo" Or Me.Tag = "AbrirEncomendaPedCompraOutro" Then
                    ' Same Me.Tag rule as in DRF, so a form opened from a purchase request cannot
                    ' add, open or remove requests.
                    IncluirPedido.Enabled = False
                    AbrirPedido.Enabled = False
                    ExcluirPedido.Enabled = False
                Else
                    IncluirPedido.Enabled = True
                    AbrirPedido.Enabled = True
                    ExcluirPedido.Enabled = True
                End If
                '**************************************************************************

                ' 8. Notas Adicionais
                '**************************************************************************
                IncluirNotaAdc.Enabled = True
                IncluirNotaAdcMenuItem.Enabled = True
                ExcluirNotaAdc.Enabled = True
                ExcluirNotaAdcMenuItem.Enabled = True
                ' Same rule as in DRF: DscNotaAdc is writable only when a note is selected at the
                ' time of the call.
                If LVNotasAdc.SelectedItems.Count <> 0 Then
                    DscNotaAdc.ReadOnly = False
                Else
                    DscNotaAdc.ReadOnly = True
                End If
                NotaAdcBaixo.Enabled = True
                NotaAdcBaixoMenuItem.Enabled = True
                NotaAdcCima.Enabled = True
                NotaAdcCimaMenuItem.Enabled = True
                '**************************************************************************

                ' 9. Emitir
                '**************************************************************************
                Emitir.Text = LoadString("F0975")
                Emitir.Enabled = True
                Reverter.Enabled = False
                Anular.Enabled = False
                '**************************************************************************

            Case "EMI"

                ' EMI, issued. When EncAnulada is set, a second uppercased resource string is
                ' appended after " / " and the label turns brown. Otherwise the plain issued text
                ' is shown in the normal colour.
                If EncAnulada = True Then
                    EstadoEncomenda.Text = LoadString("F2700") + " / " + LoadString("F4071").ToUpper
                    EstadoEncomenda.ForeColor = Color.Brown
                Else
                    EstadoEncomenda.Text = LoadString("F2700")
                    EstadoEncomenda.ForeColor = Color.MidnightBlue
                End If

                ' 1. Cabeçalho''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                Responsavel.Enabled = False
                ' Once issued, the header is fixed. Every header field and lookup is disabled,
                ' whether or not the order is annulled.
                CodResponsavel.Enabled = False
                Fornecedor.Enabled = False
                CBFornecedor.Enabled = False
                FornecedorLimpar.Enabled = False
                LocalEntrega.Enabled = False
                CodLocalEntrega.Enabled = False
                CondPagamento.Enabled = False
                CodCondPagamento.Enabled = False
                Moeda.Enabled = False
                CodMoeda.Enabled = False
                DataEnc.Enabled = False
                CBPrioridade.Enabled = False
                DataEncNcs.Enabled = False
                '**************************************************************************

                ' 2. Artigos'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                CBConsultaArt.Enabled = False
                ' The consultation combo is always disabled. Adding and removing articles, final
                ' shipment and substitution stay available only while the order is not annulled.
                ' Substitution still also depends on EncParam.AlterarCusto.
                If EncAnulada = False Then
                    RemessaFinalMenuItem.Enabled = True
                    SubstituirArtigoMenuItem.Enabled = EncParam.AlterarCusto
                    IncluirArtigo.Enabled = True
                    ExcluirArtigo.Enabled = True
                Else
                    RemessaFinalMenuItem.Enabled = False
                    SubstituirArtigoMenuItem.Enabled = False
                    IncluirArtigo.Enabled = False
                    ExcluirArtigo.Enabled = False
                End If
                '**************************************************************************

                ' 3. Outros'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                CBConsultasOutros.Enabled = False
                ' Other items follow the annulled rule as articles do: add and remove are allowed
                ' only if EncAnulada is False.
                If EncAnulada = False Then
                    IncluirOutros.Enabled = True
                    ExcluirOutros.Enabled = True
                Else
                    IncluirOutros.Enabled = False
                    ExcluirOutros.Enabled = False
                End If
                '**************************************************************************

                ' 4. Custos de Aquisição '''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                IncluirCusto.Enabled = False
                ' Acquisition costs, consultations and supplier selection are all locked once the
                ' order has left DRF and ENC.
                ExcluirCusto.Enabled = False
                '**************************************************************************

                ' 5. Consultas
                '**************************************************************************
                IncluirConsulta.Enabled = False
                ExcluirConsulta.Enabled = False
                '**************************************************************************

                ' 6. Fornecedores
                '**************************************************************************
                SelFornecedor.Enabled = False
                '**************************************************************************

                ' 7. Pedidos de Compras
                '**************************************************************************
                IncluirPedido.Enabled = False
                ' In EMI, PAR and REC, linked requests can still be opened but not added or
                ' removed, whatever Me.Tag holds.
                AbrirPedido.Enabled = True
                ExcluirPedido.Enabled = False
                '**************************************************************************

                ' 8. Notas Adicionais
                '**************************************************************************
                IncluirNotaAdc.Enabled = False
                IncluirNotaAdcMenuItem.Enabled = False
                ExcluirNotaAdc.Enabled = False
                ExcluirNotaAdcMenuItem.Enabled = False
                ' Notes are fully frozen after issue. Text is read-only, and add, remove and
                ' reordering are disabled even when a note is selected.
                DscNotaAdc.ReadOnly = True
                NotaAdcBaixo.Enabled = False
                NotaAdcBaixoMenuItem.Enabled = False
                NotaAdcCima.Enabled = False
                NotaAdcCimaMenuItem.Enabled = False
                '**************************************************************************

                ' 9. Emitir
                '**************************************************************************
                Emitir.Text = LoadString("F0975")
                ' An issued order cannot be issued again. Revert and annul are offered only when
                ' it is not annulled, since If(EncAnulada = True, False, True) equals Not
                ' EncAnulada.
                Emitir.Enabled = False
                Reverter.Enabled = If(EncAnulada = True, False, True)
                Anular.Enabled = If(EncAnulada = True, False, True)
                '**************************************************************************

            Case "PAR"

                ' PAR, partly received. The annulled label uses another resource key than EMI's
                ' annulled label but the same appended uppercased string and brown colour.
                If EncAnulada = True Then
                    EstadoEncomenda.Text = LoadString("F4072") + " / " + LoadString("F4071").ToUpper
                    EstadoEncomenda.ForeColor = Color.Brown
                Else
                    EstadoEncomenda.Text = LoadString("F2701")
                    EstadoEncomenda.ForeColor = Color.MidnightBlue
                End If

                ' 1. Cabeçalho''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                Responsavel.Enabled = False
                CodResponsavel.Enabled = False
                Fornecedor.Enabled = False
                CBFornecedor.Enabled = False
                FornecedorLimpar.Enabled = False
                LocalEntrega.Enabled = False
                CodLocalEntrega.Enabled = False
                CondPagamento.Enabled = False
                CodCondPagamento.Enabled = False
                Moeda.Enabled = False
                CodMoeda.Enabled = False
                DataEnc.Enabled = False
                CBPrioridade.Enabled = False
                DataEncNcs.Enabled = False
                '**************************************************************************

                ' 2. Artigos'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                CBConsultaArt.Enabled = False
                ' Articles in PAR follow the same annulled rule as in EMI.
                If EncAnulada = False Then
                    RemessaFinalMenuItem.Enabled = True
                    SubstituirArtigoMenuItem.Enabled = EncParam.AlterarCusto
                    IncluirArtigo.Enabled = True
                    ExcluirArtigo.Enabled = True
                Else
                    RemessaFinalMenuItem.Enabled = False
                    SubstituirArtigoMenuItem.Enabled = False
                    IncluirArtigo.Enabled = False
                    ExcluirArtigo.Enabled = False
                End If
                '**************************************************************************

                ' 3. Outros'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                CBConsultasOutros.Enabled = False
                ' Other items in PAR follow the same annulled rule as in EMI.
                If EncAnulada = False Then
                    IncluirOutros.Enabled = True
                    ExcluirOutros.Enabled = True
                Else
                    IncluirOutros.Enabled = False
                    ExcluirOutros.Enabled = False
                End If
                '**************************************************************************

                ' 4. Custos de Aquisição '''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                IncluirCusto.Enabled = False
                ExcluirCusto.Enabled = False
                '**************************************************************************

                ' 5. Consultas
                '**************************************************************************
                IncluirConsulta.Enabled = False
                ExcluirConsulta.Enabled = False
                '**************************************************************************

                ' 6. Fornecedores
                '**************************************************************************
                SelFornecedor.Enabled = False
                '**************************************************************************

                ' 7. Pedidos de Compras
                '**************************************************************************
                IncluirPedido.Enabled = False
                AbrirPedido.Enabled = True
                ExcluirPedido.Enabled = False
                '**************************************************************************

                ' 8. Notas Adicionais
                '**************************************************************************
                IncluirNotaAdc.Enabled = False
                IncluirNotaAdcMenuItem.Enabled = False
                ExcluirNotaAdc.Enabled = False
                ExcluirNotaAdcMenuItem.Enabled = False
                DscNotaAdc.ReadOnly = True
                NotaAdcBaixo.Enabled = False
                NotaAdcBaixoMenuItem.Enabled = False
                NotaAdcCima.Enabled = False
                NotaAdcCimaMenuItem.Enabled = False
                '**************************************************************************

                ' 9. Emitir
                '**************************************************************************
                Emitir.Text = LoadString("F0975")
                ' In PAR, revert is always disabled, unlike EMI. Annul is still allowed while the
                ' order is not annulled.
                Emitir.Enabled = False
                Reverter.Enabled = False
                Anular.Enabled = If(EncAnulada = True, False, True)
                '**************************************************************************

            Case "REC"

                ' REC, fully received. There is no annulled branch, so the label always shows the
                ' plain received text in the normal colour.
                EstadoEncomenda.Text = LoadString("F2702")
                EstadoEncomenda.ForeColor = Color.MidnightBlue

                ' 1. Cabeçalho''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                Responsavel.Enabled = False
                CodResponsavel.Enabled = False
                Fornecedor.Enabled = False
                CBFornecedor.Enabled = False
                FornecedorLimpar.Enabled = False
                LocalEntrega.Enabled = False
                CodLocalEntrega.Enabled = False
                CondPagamento.Enabled = False
                CodCondPagamento.Enabled = False
                Moeda.Enabled = False
                CodMoeda.Enabled = False
                DataEnc.Enabled = False
                CBPrioridade.Enabled = False
                DataEncNcs.Enabled = False
                '**************************************************************************

                ' 2. Artigos'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                CBConsultaArt.Enabled = False
                ' In REC, final shipment and article add and remove stay enabled without checking
                ' EncAnulada, and substitution is always off.
                RemessaFinalMenuItem.Enabled = True
                SubstituirArtigoMenuItem.Enabled = False
                IncluirArtigo.Enabled = True
                ExcluirArtigo.Enabled = True
                '**************************************************************************

                ' 3. Outros'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                CBConsultasOutros.Enabled = False
                ' Other items in REC can still be added and removed, again without checking
                ' EncAnulada.
                IncluirOutros.Enabled = True
                ExcluirOutros.Enabled = True
                '**************************************************************************

                ' 4. Custos de Aquisição '''''''''''''''''''''''''''''''''''''''''''''''''''''
                '**************************************************************************
                IncluirCusto.Enabled = False
                ExcluirCusto.Enabled = False
                '**************************************************************************

                ' 5. Consultas
                '**************************************************************************
                IncluirConsulta.Enabled = False
                ExcluirConsulta.Enabled = False
                '**************************************************************************

                ' 6. Fornecedores
                '**************************************************************************
                SelFornecedor.Enabled = False
                '**************************************************************************

                ' 7. Pedidos de Compras
                '**************************************************************************
                IncluirPedido.Enabled = False
                AbrirPedido.Enabled = True
                ExcluirPedido.Enabled = False
                '**************************************************************************

                ' 8. Notas Adicionais
                '**************************************************************************
                IncluirNotaAdc.Enabled = False
                IncluirNotaAdcMenuItem.Enabled = False
                ExcluirNotaAdc.Enabled = False
                ExcluirNotaAdcMenuItem.Enabled = False
                DscNotaAdc.ReadOnly = True
                NotaAdcBaixo.Enabled = False
                NotaAdcBaixoMenuItem.Enabled = False
                NotaAdcCima.Enabled = False
                NotaAdcCimaMenuItem.Enabled = False
                '**************************************************************************

                ' 9. Emitir
                '**************************************************************************
                Emitir.Text = LoadString("F0975")
                ' Emit, revert and annul are all disabled in REC.
                Emitir.Enabled = False
                Reverter.Enabled = False
                Anular.Enabled = False
                '**************************************************************************

        End Select

    End Sub

    ''' <summary>
    ''' Brings LVPedidos in line with the database. Every listed purchase request is refreshed
    ''' first, and those no longer linked to this order in ReqEncCompra are removed. Afterwards the
    ''' first item is selected if nothing is. Each item's Tag must hold a request code that converts
    ''' to Integer.
    ''' </summary>
    Public Sub VerificarItemsPedido()

        Dim strSQL As String
        Dim Itm As ListViewItem

        ' GROUP BY returns each linked request code once, even when several ReqEncCompra rows tie
        ' the same request to this order. CodIntEncomenda is put into the SQL text directly.
        strSQL = "SELECT UltReqCmp " & _
                    "FROM ReqEncCompra " & _
                    "WHERE UltRqcEnc = " & CodIntEncomenda & " " & _
                    "GROUP BY UltReqCmp"

        Using RsAux As DataSet = BDSelect(strSQL)
            For Each Itm In LVPedidos.Items

                ' The refresh runs before the link check. A request that is about to be removed
                ' from the list is still refreshed once.
                Call ActualizarRecepcaoPedidoCompra(CInt(Itm.Tag))

                ' With no result table nothing is removed. Otherwise the DataTable filter
                ' "UltReqCmp = <tag>" decides, and an item whose code has no matching row is taken
                ' out of the list.
                If RsAux.Tables.Count <> 0 Then
                    If RsAux.Tables(0).Select("UltReqCmp = " & Itm.Tag).Length = 0 Then
                        LVPedidos.Items.Remove(Itm)
                    End If
                End If

            Next
            ' The in-memory rows are cleared before the Using block disposes the DataSet.
            RsAux.Clear()
        End Using

        ' After pruning, a non-empty list always has a selection. If none survived, the first item
        ' is selected, focused and scrolled into view. An empty list is left as is.
        If LVPedidos.Items.Count <> 0 Then
            If LVPedidos.SelectedItems.Count = 0 Then
                LVPedidos.Items(0).Selected = True
                LVPedidos.Items(0).Focused = True
                LVPedidos.Items(0).EnsureVisible()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Derives the order's receipt status from ReqEncItemConsul and stores it in
    ''' EstadoEncomenda.Tag. It refreshes the controls, then saves the status to ReqEnc if it
    ''' differs from EstadoOrigem. The result is only ever EMI, PAR or REC. An order in DRF or ENC
    ''' is therefore moved to one of those three whenever this runs.
    ''' </summary>
    Public Sub VerificarRecepcaoEncomenda()

        Dim strSQL As String = String.Empty
        Dim Rsql As DataRow

        Dim EstadoArtigos As String
        Dim EstadoOutros As String

        Dim NewParam(0) As ObsaRen.Functions.Param

        ' Running totals. The first pair holds ordered and received quantity over article rows,
        ' the second counts other-item rows and the ones with a received value. They are Double
        ' because quantities are summed with CDbl.
        Dim QtdArtEnc As Double = 0
        Dim QtdArtRec As Double = 0
        Dim QtdOutTot As Double = 0
        Dim QtdOutRec As Double = 0

        Dim FlgArtFim As Boolean = False

        ' Recepção de Artigos'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '************************************************************************************

        EstadoArtigos = "EMI"
        EstadoOutros = "EMI"

        ' Articles are checked only when LVArtigosEnc has items. Only rows of type 'M' for this
        ' order and this supplier are read. The supplier code passes through FixString before
        ' going into the quoted SQL literal.
        If LVArtigosEnc.Items.Count <> 0 Then
            strSQL = "SELECT QtdArtEnc, QtdArtRec, FlgArtFim " & _
                        "FROM ReqEncItemConsul " & _
                        "WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & FixString(CodIntFornecedor) & "' AND CodTipReg = 'M'"

            Using RsAux As DataSet = BDSelect(strSQL)
                If RsAux.Tables.Count <> 0 Then
                    Try
                        For Each Rsql In RsAux.Tables(0).Rows
                            ' A NULL finished flag counts as not finished.
                            FlgArtFim = If(Rsql.IsNull("FlgArtFim") = False, Rsql("FlgArtFim"), False)
                            ' Ordered quantity is always added to the total. If the row is flagged
                            ' finished, the same ordered quantity is also counted as received,
                            ' whatever QtdArtRec says. Example: ordered 8, received 3, flagged
                            ' finished adds 8 to both totals.
                            If Rsql.IsNull("QtdArtEnc") = False Then
                                QtdArtEnc += CDbl(Rsql("QtdArtEnc"))
                                If FlgArtFim = True Then
                                    QtdArtRec += CDbl(Rsql("QtdArtEnc"))
                                End If
                            End If
                            ' For unfinished rows, received quantity is capped at ordered
                            ' quantity, so extra receipt on one row cannot make up for shortfall
                            ' on another. Example: ordered 10, received 12 adds 10, while ordered
                            ' 10, received 4 adds 4. If QtdArtEnc is NULL, the full received
                            ' quantity is added but nothing is added to the ordered total.
                            If Rsql.IsNull("QtdArtRec") = False And FlgArtFim = False Then
                                If Rsql.IsNull("QtdArtEnc") = False AndAlso Rsql("QtdArtRec") > Rsql("QtdArtEnc") Then
                                    QtdArtRec += CDbl(Rsql("QtdArtEnc"))
                                Else
                                    QtdArtRec += CDbl(Rsql("QtdArtRec"))
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If

                'verificação dos artigos
                If QtdArtEnc <> 0 And QtdArtRec = 0 Then
                    EstadoArtigos = "EMI"

                ElseIf QtdArtEnc <> 0 And QtdArtRec < QtdArtEnc Then
                    EstadoArtigos = "PAR"

                ElseIf QtdArtEnc <> 0 And QtdArtRec >= QtdArtEnc Then
                    EstadoArtigos = "REC"
                    ' A second pass can still drop REC to PAR when any unfinished row with both
                    ' quantities has received below a non-zero ordered quantity. Example: row A
                    ' ordered 10, received 4, and row B with NULL ordered and received 6 give
                    ' totals 10 against 10, so REC at first. Row A then makes it PAR.
                    If RsAux.Tables.Count <> 0 Then
                        Try
                            For Each Rsql In RsAux.Tables(0).Rows
                                FlgArtFim = If(Rsql.IsNull("FlgArtFim") = False, Rsql("FlgArtFim"), False)
                                If FlgArtFim = False Then
                                    If Rsql.IsNull("QtdArtEnc") = False And Rsql.IsNull("QtdArtRec") = False Then
                                        If CDbl(Rsql("QtdArtEnc")) <> 0 And CDbl(Rsql("QtdArtRec")) < CDbl(Rsql("QtdArtEnc")) Then
                                            EstadoArtigos = "PAR"
                                        End If
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                End If
                ' Clears the article rows before the DataSet is disposed.
                RsAux.Clear()
            End Using
        End If

        ' Other items are not measured by quantity. Each type 'O' row counts once, and counts as
        ' received when TotVlrRec is not NULL. Example: three rows with one value filled gives 1
        ' of 3.
        If LVOutrosEnc.Items.Count <> 0 Then
            strSQL = "SELECT TotVlrRec " & _
                        "FROM ReqEncItemConsul " & _
                        "WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & FixString(CodIntFornecedor) & "' AND CodTipReg = 'O'"

            Using RsAux As DataSet = BDSelect(strSQL)
                If RsAux.Tables.Count <> 0 Then
                    Try
                        For Each Rsql In RsAux.Tables(0).Rows
                            QtdOutTot += 1
                            If Rsql.IsNull("TotVlrRec") = False Then
                                QtdOutRec += 1
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                ' Clears the other-item rows before the DataSet is disposed.
                RsAux.Clear()
            End Using

            'verificação outros

            If QtdOutTot <> 0 And QtdOutRec = 0 Then
                EstadoOutros = "EMI"

            ElseIf QtdOutTot <> 0 And QtdOutRec <> QtdOutTot Then
                EstadoOutros = "PAR"

            ElseIf QtdOutTot <> 0 And QtdOutRec = QtdOutTot Then
                EstadoOutros = "REC"

            End If
        End If

        'verificação encomenda
        If LVArtigosEnc.Items.Count <> 0 And LVOutrosEnc.Items.Count <> 0 Then
            If EstadoArtigos = "EMI" And EstadoOutros = "EMI" Then
                EstadoEncomenda.Tag = "EMI"
            ElseIf EstadoArtigos = "EMI" And EstadoOutros = "PAR" Then
                EstadoEncomenda.Tag = "PAR"
            ElseIf EstadoArtigos = "EMI" And EstadoOutros = "REC" Then
                EstadoEncomenda.Tag = "PAR"


            ElseIf EstadoArtigos = "PAR" And EstadoOutros = "EMI" Then
                EstadoEncomenda.Tag = "PAR"
            ElseIf EstadoArtigos = "PAR" And EstadoOutros = "PAR" Then
                EstadoEncomenda.Tag = "PAR"
            ElseIf EstadoArtigos = "PAR" And EstadoOutros = "REC" Then
                EstadoEncomenda.Tag = "PAR"


            ElseIf EstadoArtigos = "REC" And EstadoOutros = "EMI" Then
                EstadoEncomenda.Tag = "PAR"
            ElseIf EstadoArtigos = "REC" And EstadoOutros = "PAR" Then
                EstadoEncomenda.Tag = "PAR"
            ElseIf EstadoArtigos = "REC" And EstadoOutros = "REC" Then
                EstadoEncomenda.Tag = "REC"
            End If

        ElseIf LVArtigosEnc.Items.Count <> 0 And LVOutrosEnc.Items.Count = 0 Then
            ' With only one list filled, that list's status is the order's. With neither filled,
            ' the order falls back to EMI.
            EstadoEncomenda.Tag = EstadoArtigos

        ElseIf LVArtigosEnc.Items.Count = 0 And LVOutrosEnc.Items.Count <> 0 Then
            EstadoEncomenda.Tag = EstadoOutros

        Else
            EstadoEncomenda.Tag = "EMI"
        End If

        ' Controls are refreshed from the new Tag before anything is saved. The form shows the
        ' computed status even if the database update below fails.
        Call VerificarEstadoEncomenda()

        ' Nothing is written when the computed status equals EstadoOrigem. This avoids an update
        ' on every check.
        If EstadoOrigem <> EstadoEncomenda.Tag Then
            ' One parameter sets StaRqcEnc on the ReqEnc row whose UltRqcEnc is this order. The
            ' call is treated as successful when BDActualizar returns True.
            NewParam(0).Campo = "StaRqcEnc"
            NewParam(0).Tipo = DbType.String
            NewParam(0).Valor = EstadoEncomenda.Tag

            If BDActualizar("ReqEnc", NewParam, "UltRqcEnc = " & CodIntEncomenda) = True Then
                ' Only a form opened with Me.Tag "AbrirEncomenda" refreshes the related states,
                ' records the new EstadoOrigem and updates the main list row. Any other Me.Tag
                ' leaves EstadoOrigem unchanged, so the next check writes the status again.
                If Me.Tag = "AbrirEncomenda" Then
                    Call ActualizarEstadosEncomenda()
                    ' EstadoOrigem is updated only after a successful write, so a failed update is
                    ' retried on the next call.
                    EstadoOrigem = EstadoEncomenda.Tag

                    ' Row Reg of the main list is expected to be this order. Sub-item 3 stores the
                    ' status code in its Tag and the matching resource text in its Text, and the
                    ' row icon is swapped per status. The ENC case cannot come from the
                    ' calculation above, which only produces EMI, PAR or REC.
                    With Principal.ListView.Items.Item(Reg)
                        Select Case EstadoEncomenda.Tag
                            Case "ENC"
                                .SubItems.Item(3).Tag = "ENC"
                                .SubItems.Item(3).Text = LoadString("F2699")
                                .ImageIndex = 37
                            Case "EMI"
                                .SubItems.Item(3).Tag = "EMI"
                                .SubItems.Item(3).Text = LoadString("F2700")
                                .ImageIndex = 15
                            Case "PAR"
                                .SubItems.Item(3).Tag = "PAR"
                                .SubItems.Item(3).Text = LoadString("F2701")
                                .ImageIndex = 28
                            Case "REC"
                                .SubItems.Item(3).Tag = "REC"
                                .SubItems.Item(3).Text = LoadString("F2702")
                                .ImageIndex = 16
                        End Select
                    End With
                End If
            End If
        End If

    End Sub
#End Region

End Class
