' Loads and shows one purchase request, identified by CodIntPedido, and lets the user act on its
' item lines. LerPedido clears every list and the shared Notas and RemessasFinais collections,
' then fills the header from ReqCompra. It then calls LerItems, LerEncomendas, LerMensagens and
' LerNotas, and calls VerificarEstadoPedido last. Alterar stays False for the whole reload.
' RemessaFinalArtigo and SeleccionarArtigo write changes for the selected LVArtigos row straight
' to ItReqCompra and then refresh the derived screen state.
Option Explicit On

Imports ObsaRen

Partial Public Class RegPedidoCmp
    Inherits System.Windows.Forms.Form

    ' Variáveis de Funções

    ' Variáveis Locais
    'Variáveis Públicas

    Public Sub LerMensagens()
        ' Rebuilds LVMensagens for the current request and counts unread messages, so the tab
        ' caption can show how many there are.
        Dim sSql As String = String.Empty
        Dim AllItems As New List(Of ListViewItem)
        Dim li As ListViewItem
        Dim NaoLida As Integer = 0
        Dim Texto As String = String.Empty

        LVMensagens.Items.Clear()
        ' The sorter is removed during the load and restored only after every row is added, so
        ' AddRange does not re-sort on each insertion; BeginUpdate holds redrawing until EndUpdate
        ' below.
        LVMensagens.ListViewItemSorter = Nothing
        LVMensagens.BeginUpdate()

        ' The LEFT JOIN keeps messages whose sender has no Funcionario row; for those rows
        ' NomFunCnr comes back null.
        sSql = "SELECT MensagensReqCompra.UltMsgPed, MensagensReqCompra.CodFunCnr, Funcionario.NomFunCnr, MensagensReqCompra.DatMsgPed, MensagensReqCompra.TxtMsgPed, MensagensReqCompra.ScrMsgPed, MensagensReqCompra.FlgMsgPed FROM (MensagensReqCompra LEFT JOIN Funcionario ON MensagensReqCompra.CodFunCnr = Funcionario.CodFunCnr) WHERE MensagensReqCompra.UltReqCmp = " & CodIntPedido & " ORDER BY MensagensReqCompra.DatMsgPed DESC"
        Using TRec As DataSet = Funções.BDSelect(sSql)
            If TRec.Tables.Count <> 0 Then
                Try
                    For Each DtRow1 As DataRow In TRec.Tables(0).Rows
                        ' When the message key is null the Tag is set to -1 rather than left
                        ' empty.
                        li = New ListViewItem With {.Tag = If(Not DtRow1.IsNull("UltMsgPed"), DtRow1("UltMsgPed"), -1)}
                        Texto = ""
                        ' The sender column reads "code - name", or just the code when the name is
                        ' null or empty, and stays blank when there is no code.
                        If Not DtRow1.IsNull("CodFunCnr") AndAlso DtRow1("CodFunCnr") <> "" Then
                            Texto = DtRow1("CodFunCnr") & If(Not DtRow1.IsNull("NomFunCnr") AndAlso DtRow1("NomFunCnr") <> "", " - " & DtRow1("NomFunCnr"), "")
                        End If
                        li.Text = Texto
                        ' Dates use the application DateFormat followed by a 24-hour time.
                        li.SubItems.Add(If(DtRow1.IsNull("DatMsgPed"), "", CDate(DtRow1("DatMsgPed")).ToString(Propriedades.DateFormat & " HH:mm")))
                        ' Texto Mensagem
                        Texto = If(Not DtRow1.IsNull("TxtMsgPed"), DtRow1("TxtMsgPed"), "")
                        ' Mensagens Automáticas
                        If Texto.StartsWith("_") Then
                            ' Texts starting with "_" are automatic messages and show an empty
                            ' preview.
                            Texto = ""
                        ElseIf Texto.Contains(Environment.NewLine) Then
                            ' Only the first line is previewed; for example "Bom dia" + NewLine +
                            ' "Resto" shows "Bom dia".
                            Texto = Texto.Substring(0, Texto.IndexOf(Environment.NewLine))
                        End If
                        li.SubItems.Add(Texto)
                        ' A null ScrMsgPed counts as False.
                        Dim Screvo As Boolean = If(Not DtRow1.IsNull("ScrMsgPed"), DtRow1("ScrMsgPed"), False)
                        li.Font = New Drawing.Font(LVMensagens.Font.Name, LVMensagens.Font.Size, FontStyle.Regular)
                        li.ImageIndex = 3
                        ' A row is unread only when ScrMsgPed is false and FlgMsgPed is true; such
                        ' rows become bold with image 4, and every other row stays regular with
                        ' image 3.
                        If Not Screvo AndAlso Not DtRow1.IsNull("FlgMsgPed") AndAlso CBool(DtRow1("FlgMsgPed")) Then
                            NaoLida += 1
                            li.Font = New Drawing.Font(LVMensagens.Font.Name, LVMensagens.Font.Size, FontStyle.Bold)
                            li.ImageIndex = 4
                        End If
                        AllItems.Add(li)
                    Next
                    ' AddRange runs inside the Try, so an exception on any row leaves the list
                    ' empty and shows the message in the Erro dialog.
                    LVMensagens.Items.AddRange(AllItems.ToArray)
                Catch Ex As Exception
                    Dim Frm As New Erro() With {.Produto = Principal.Produto}
                    Frm.CodErro.Text = Ex.Message
                    Frm.ShowDialog()
                End Try
            End If
            TRec.Clear()
        End Using

        With LVMensagens
            ' The first item is selected before Sort runs, so the selection is the newest message
            ' in query order, wherever CSMensagens then places it.
            If .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSMensagens
            .Sort()
            .EndUpdate()
        End With

        Funções.RedimListView(LVMensagens)
        ' The unread count is appended only when nonzero; for example 3 unread gives the caption
        ' plus " (3)".
        TBMensagens.Text = Funções.LoadString("F2217") & If(NaoLida <> 0, " (" & NaoLida & ")", "")
    End Sub
    Public Sub LerNotas()
        ' Fills LVNotas and the Notas collection from the same rows in the same order, both keyed
        ' by UltNotReq. DscNota is cleared and made read-only because no note is open yet.
        Dim sSql As String
        Dim AllItems As New List(Of ListViewItem)
        Dim li As ListViewItem
        Dim TxtFunc As String

        LVNotas.Items.Clear()
        LVNotas.BeginUpdate()

        DscNota.Text = ""
        DscNota.ReadOnly = True
        Notas.Clear()

        sSql = "SELECT NotasReqCompra.UltNotReq, NotasReqCompra.DatNotReq, NotasReqCompra.CodFunCnr, Funcionario.NomFunCnr, NotasReqCompra.TxtNotReq, NotasReqCompra.NomDocmto FROM (NotasReqCompra LEFT JOIN Funcionario ON NotasReqCompra.CodFunCnr = Funcionario.CodFunCnr) WHERE NotasReqCompra.UltReqCmp = " & CodIntPedido
        Using TRec As DataSet = Funções.BDSelect(sSql)
            If TRec.Tables.Count <> 0 Then
                Try
                    For Each DtRow1 As DataRow In TRec.Tables(0).Rows
                        ' Rows without a key are skipped, so they appear neither in the list nor
                        ' in Notas.
                        If DtRow1.IsNull("UltNotReq") Then Continue For
                        li = New ListViewItem With {.Tag = DtRow1("UltNotReq")}
                        li.Text = If(Not DtRow1.IsNull("DatNotReq"), CDate(DtRow1("DatNotReq")).ToString(Propriedades.DateFormat & " HH:mm"), "")
                        TxtFunc = ""
                        If Not DtRow1.IsNull("CodFunCnr") AndAlso DtRow1("CodFunCnr") <> "" Then
                            TxtFunc = DtRow1("CodFunCnr") & If(Not DtRow1.IsNull("NomFunCnr") AndAlso DtRow1("NomFunCnr") <> "", " - " & DtRow1("NomFunCnr"), "")
                        End If
                        li.SubItems.Add(TxtFunc)
                        li.SubItems.Add(If(Not DtRow1.IsNull("NomDocmto"), DtRow1("NomDocmto"), ""))
                        AllItems.Add(li)

                        ' Nt is declared As Object, so the member assignments that follow are
                        ' resolved at run time.
                        Dim Nt As Object = New Nota With {.CodIntNota = DtRow1("UltNotReq")}
                        ' When the date is null, DataNota keeps whatever default Nota gives it.
                        If Not DtRow1.IsNull("DatNotReq") Then Nt.DataNota = CDate(DtRow1("DatNotReq"))
                        Nt.CodFuncionario = If(Not DtRow1.IsNull("CodFunCnr"), DtRow1("CodFunCnr"), "")
                        Nt.Ficheiro = If(Not DtRow1.IsNull("NomDocmto"), DtRow1("NomDocmto"), "")
                        Nt.TxtNota = If(Not DtRow1.IsNull("TxtNotReq"), DtRow1("TxtNotReq"), "")
                        Notas.Add(Nt)
                    Next
                Catch Ex As Exception
                    Dim Frm As New Erro() With {.Produto = Principal.Produto}
                    Frm.CodErro.Text = Ex.Message
                    Frm.ShowDialog()
                End Try
            End If
            TRec.Clear()
        End Using

        ' This sits outside the Try, so rows read before an exception are still shown.
        LVNotas.Items.AddRange(AllItems.ToArray)
        Funções.RedimListView(LVNotas)
        LVNotas.Sort()

        ' Selection happens after Sort, so the highlighted note is the top row.
        If LVNotas.Items.Count <> 0 Then
            LVNotas.Items(0).Selected = True
            LVNotas.Items(0).Focused = True
            LVNotas.Items(0).EnsureVisible()
        End If

        LVNotas.EndUpdate()
    End Sub
    Public Sub LerPedido()
        ' Reloads the whole request; Alterar is False for the entire reload and becomes True only
        ' after every Ler* call has finished.
        Dim sSql As String = String.Empty

        Alterar = False
        ' All lists and note state are cleared first, so nothing from a previously shown request
        ' survives a query that returns no row.
        RemessasFinais.Clear()

        LVArtigos.Items.Clear()
        LVOutros.Items.Clear()
        LVEncomendas.Items.Clear()
        LVMensagens.Items.Clear()
        Mensagem.Text = ""
        LVNotas.Items.Clear()
        DscNota.Text = ""
        DscNota.ReadOnly = True
        Notas.Clear()

        sSql = "SELECT ReqCompra.DscPedTrb, ReqCompra.DatNcsPed, ReqCompra.StaPedTrb, ReqCompra.DatConClu, ReqCompra.CodFunCnr, ReqCompra.AprUser__, Funcionario.NomFunCnr, ReqCompra.ObsStaPed, ReqCompra.FlgNovoPt, ReqCompra.FlgStaPed, ReqCompra.FlgRepStk FROM (ReqCompra LEFT JOIN Funcionario ON ReqCompra.AprUser__ = Funcionario.CodFunCnr) WHERE ReqCompra.UltReqCmp = " & CodIntPedido
        Using TRec As DataSet = Funções.BDSelect(sSql)
            ' Only row 0 is read; with no row, the header controls keep their earlier values while
            ' the lists are still reloaded below.
            If TRec.Tables.Count <> 0 AndAlso TRec.Tables(0).Rows.Count <> 0 Then
                Try
                    With TRec.Tables(0).Rows(0)
                        Titulo.Text = If(Not .IsNull("DscPedTrb"), .Item("DscPedTrb"), "")
                        ' The request number is zero-padded to seven digits; for example 42
                        ' becomes "0000042".
                        NroPedido.Text = CodIntPedido.ToString("0000000")
                        DataPedido.Text = If(Not .IsNull("DatNcsPed"), CDate(.Item("DatNcsPed")).ToString(Propriedades.DateFormat), "")
                        HoraPedido.Text = If(Not .IsNull("DatNcsPed"), CDate(.Item("DatNcsPed")).ToString("HH:mm"), "")
                        ' The upper-cased state code goes to both Estado.Tag and EstadoOrigem; a
                        ' code other than P, A, N, E, T or H leaves Estado.Text empty and
                        ' LBAprovadoPor unchanged.
                        Estado.Tag = If(Not .IsNull("StaPedTrb"), .Item("StaPedTrb").ToString.ToUpper, "")
                        Estado.Text = ""
                        EstadoOrigem = If(Not .IsNull("StaPedTrb"), .Item("StaPedTrb").ToString.ToUpper, "")
                        If EstadoOrigem = "P" Then
                            Estado.Text = Funções.LoadString("F1668")
                            LBAprovadoPor.Text = ""
                        ElseIf EstadoOrigem = "A" Then
                            Estado.Text = Funções.LoadString("F1669")
                            LBAprovadoPor.Text = Funções.LoadString("F2467") & ":"
                        ElseIf EstadoOrigem = "N" Then
                            Estado.Text = Funções.LoadString("F1670")
                            LBAprovadoPor.Text = Funções.LoadString("F2468") & ":"
                        ElseIf EstadoOrigem = "E" Then
                            Estado.Text = Funções.LoadString("F1671")
                            LBAprovadoPor.Text = Funções.LoadString("F2467") & ":"
                        ElseIf EstadoOrigem = "T" Then
                            Estado.Text = Funções.LoadString("F1672")
                            LBAprovadoPor.Text = Funções.LoadString("F2467") & ":"
                        ElseIf EstadoOrigem = "H" Then
                            Estado.Text = Funções.LoadString("F1673")
                            LBAprovadoPor.Text = Funções.LoadString("F2467") & ":"
                        End If
                        ' Pedido Concluido
                        PedConcluido = False
                        ' FlgStaPed decides completion whenever it is present; only when it is
                        ' null does state H alone mark the request concluded.
                        If Not .IsNull("FlgStaPed") Then
                            PedConcluido = CBool(.Item("FlgStaPed"))
                        ElseIf Estado.Tag = "H" Then
                            PedConcluido = True
                        End If
                        ' Conclusion date and time are shown for states N and H or for any
                        ' concluded request, and cleared otherwise.
                        If Estado.Tag = "N" Or Estado.Tag = "H" Or PedConcluido Then
                            DataConclusao.Text = If(Not .IsNull("DatConClu"), CDate(.Item("DatConClu")).ToString(Propriedades.DateFormat), "")
                            HoraConclusao.Text = If(Not .IsNull("DatConClu"), CDate(.Item("DatConClu")).ToString("HH:mm"), "")
                        Else
                            DataConclusao.Text = ""
                            HoraConclusao.Text = ""
                        End If
                        Utilizador.Tag = If(Not .IsNull("CodFunCnr"), .Item("CodFunCnr"), "")
                        ' CarregarFuncionario is called only after Utilizador.Tag has been set
                        ' from CodFunCnr.
                        CarregarFuncionario()
                        AprovadoPor.Tag = ""
                        AprovadoPor.Text = ""
                        ' For state P the approver stays blank. Otherwise a stored AprUser__ is
                        ' shown as "code - name". With no approver, every state except N shows the
                        ' F3171 text, and N stays blank.
                        If Estado.Tag <> "P" Then
                            If Not .IsNull("AprUser__") AndAlso .Item("AprUser__") <> "" Then
                                AprovadoPor.Tag = .Item("AprUser__")
                                AprovadoPor.Text = AprovadoPor.Tag & If(Not .IsNull("NomFunCnr") AndAlso .Item("NomFunCnr") <> "", " - " & .Item("NomFunCnr"), "")
                            ElseIf Estado.Tag <> "N" Then
                                AprovadoPor.Tag = ""
                                AprovadoPor.Text = Funções.LoadString("F3171")
                            End If
                        End If
                        Observacoes.Text = If(Not .IsNull("ObsStaPed"), .Item("ObsStaPed"), "")
                        ' AbrirPedidoNovo runs during the load, while Alterar is still False.
                        If Not .IsNull("FlgNovoPt") AndAlso CBool(.Item("FlgNovoPt")) Then AbrirPedidoNovo()
                        ' A null FlgRepStk counts as False.
                        PedRepStock = If(Not .IsNull("FlgRepStk"), .Item("FlgRepStk"), False)
                    End With
                Catch Ex As Exception
                    Dim Frm As New Erro() With {.Produto = Principal.Produto}
                    Frm.CodErro.Text = Ex.Message
                    Frm.ShowDialog()
                End Try
            End If
            TRec.Clear()
        End Using

        ' The lists load after the header, and VerificarEstadoPedido runs last so it sees the
        ' header and every list already filled.
        LerItems()
        LerEncomendas()
        LerMensagens()
        LerNotas()
        VerificarEstadoPedido()

        Alterar = True
    End Sub


    Public Sub RemessaFinalArtigo()
        ' Marks the selected material line (CodTipReg 'M') as a final delivery by setting
        ' FlgArtFim, after checking that it is not already final and that quantity remains
        ' outstanding.
        Dim sSql As String = String.Empty
        Dim AParam(0) As Functions.Param
        Dim QtdArtEnc As Double = 0
        Dim QtdArtRec As Double = 0
        Dim ChkAbortar As Boolean = False
        Dim RemessaFinal As Boolean = False

        If LVArtigos.SelectedItems.Count <> 0 Then
            ' The line is found through the selected row's Tag, taken as ItmEncArt.
            sSql = "SELECT FlgArtFim, QtdArtEnc, QtdArtRec FROM ItReqCompra WHERE UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M' AND ItmEncArt = " & CInt(LVArtigos.SelectedItems(0).Tag)
            Using TRec As DataSet = Funções.BDSelect(sSql)
                If TRec.Tables.Count <> 0 AndAlso TRec.Tables(0).Rows.Count <> 0 Then
                    Try
                        With TRec.Tables(0).Rows(0)
                            ' If the row is missing or reading fails, the defaults stay:
                            ' RemessaFinal False and both quantities 0. Then 0 >= 0 holds and the
                            ' action is refused.
                            RemessaFinal = If(Not .IsNull("FlgArtFim"), .Item("FlgArtFim"), False)
                            QtdArtEnc = If(Not .IsNull("QtdArtEnc"), .Item("QtdArtEnc"), 0)
                            QtdArtRec = If(Not .IsNull("QtdArtRec"), .Item("QtdArtRec"), 0)
                        End With
                    Catch
                    End Try
                End If
                TRec.Clear()
            End Using

            If RemessaFinal Then
                MsgBox(Funções.LoadString("F2812"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                ChkAbortar = True
            ElseIf QtdArtRec >= QtdArtEnc Then
                MsgBox(Funções.LoadString("F2812"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                ChkAbortar = True
            End If

            ' DefaultButton2 makes No the default answer; the question quotes the row's second
            ' column.
            If Not ChkAbortar AndAlso MsgBox(Funções.LoadString("F2813") & Environment.NewLine & Environment.NewLine & LVArtigos.SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                AParam(0).Campo = "FlgArtFim"
                AParam(0).Tipo = DbType.Boolean
                AParam(0).Valor = True
                sSql = "UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M' AND ItmEncArt = " & CInt(LVArtigos.SelectedItems(0).Tag)
                ' The screen changes only when the update succeeds: the Tag is recorded in
                ' RemessasFinais, the row turns grey with image 2, receipt status is rechecked and
                ' Aplicar is enabled.
                If Funções.BDActualizar("ItReqCompra", AParam, sSql) Then
                    RemessasFinais.Add(LVArtigos.SelectedItems(0).Tag)
                    LVArtigos.SelectedItems(0).ForeColor = Drawing.Color.Gray
                    LVArtigos.SelectedItems(0).ImageIndex = 2
                    VerificarRecepcaoPedido()
                    Aplicar.Enabled = True
                End If
            End If
        Else
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        ' Focus returns to LVArtigos on every path, including refusal and no selection.
        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub

    Public Sub ResponderPedidoMensagem()
        ' A message must be selected, but the dialog receives only the request key and the
        ' "ResponderMensagemPedCmp" mode in its Tag.
        If LVMensagens.SelectedItems.Count <> 0 Then
            Dim PedidoMsg As New MensagemPedido With {.Tag = "ResponderMensagemPedCmp", .CodIntPedido = CodIntPedido}
            PedidoMsg.ShowDialog()
        Else
            MsgBox(Funções.LoadString("F2243"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        LVMensagens.Select()
        LVMensagens.Focus()
    End Sub
    Public Sub SeleccionarArtigo()
        ' Replaces the article of the selected LVArtigos line with the one chosen in
        ' Principal.SelArtigos and stores the article's cost. It expects an LVArtigos row to be
        ' selected when the dialog returns OK.
        Dim sSqlF As String = String.Empty
        Dim AParam(2) As Functions.Param
        Dim Custo As Double = 0
        Dim Fornecedor As String = String.Empty
        Dim QtdArtEnc As Double = 0

        ' Dados para Selecção do Artigo
        With Principal.SelArtigos
            ' The shared selection dialog is reset to single selection with empty object fields
            ' before each use.
            .MultiArtigos = False
            .CodigoOT = ""
            .CodObjecto.Tag = ""
            .CodObjecto.Text = ""

            ' Apresenta Formulario de Selecção de Artigos
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Here the line is found through the selected row's Text, not its Tag, and no
                ' CodTipReg filter is applied.
                sSqlF = "SELECT QtdArtEnc, CodForNcd FROM ItReqCompra WHERE UltReqCmp = " & CodIntPedido & " AND ItmEncArt = " & CInt(LVArtigos.SelectedItems(0).Text)
                Using TRec As DataSet = Funções.BDSelect(sSqlF)
                    If TRec.Tables.Count <> 0 AndAlso TRec.Tables(0).Rows.Count <> 0 Then
                        Try
                            QtdArtEnc = If(Not TRec.Tables(0).Rows(0).IsNull("QtdArtEnc"), TRec.Tables(0).Rows(0).Item("QtdArtEnc"), 0)
                            Fornecedor = If(Not TRec.Tables(0).Rows(0).IsNull("CodForNcd"), TRec.Tables(0).Rows(0).Item("CodForNcd"), "")
                        Catch
                        End Try
                    End If
                    TRec.Clear()
                End Using

                ' Procura Custo de Artigo (Ultima Encomenda)
                Custo = Encomenda.CalcularCustoArtigo(.LVParam.SelectedItems(0).Tag, Fornecedor)
                ' CalcularCustoArtigo's Double.MinValue result is treated as no known cost, so 0
                ' is stored.
                If Custo = Double.MinValue Then Custo = 0

                ' Grava o Artigo Seleccionado
                AParam(0).Campo = "CodArtigo"
                AParam(0).Tipo = DbType.String
                AParam(0).Valor = .LVParam.SelectedItems(0).Tag
                AParam(1).Campo = "CstArtigo"
                AParam(1).Tipo = DbType.Double
                AParam(1).Valor = Custo
                AParam(2).Campo = "FlgNewArt"
                AParam(2).Tipo = DbType.Boolean
                AParam(2).Valor = False
                ' Article, cost and FlgNewArt = False are written in one update; the row is
                ' refreshed only if that update succeeds.
                If Funções.BDActualizar("ItReqCompra", AParam, "UltReqCmp = " & CodIntPedido & " AND ItmEncArt = " & CInt(LVArtigos.SelectedItems(0).Text)) Then
                    ' The subitems read from LVParam depend on its column count: with four
                    ' columns, subitems 1 and 2 are used, otherwise subitems 2 and 4.
                    LVArtigos.SelectedItems(0).SubItems(1).Text = .LVParam.SelectedItems(0).Tag & " - " & .LVParam.SelectedItems(0).SubItems(If(.LVParam.Columns.Count = 4, 1, 2)).Text
                    LVArtigos.SelectedItems(0).SubItems(1).Tag = .LVParam.SelectedItems(0).Tag
                    LVArtigos.SelectedItems(0).SubItems(5).Text = .LVParam.SelectedItems(0).SubItems(If(.LVParam.Columns.Count = 4, 2, 4)).Text
                    ' The line total is the ordered quantity times the cost; for example 5 × 2.40
                    ' gives 12.
                    LVArtigos.SelectedItems(0).SubItems(6).Text = (QtdArtEnc * Custo).ToDecimal()
                    ' Include and replace actions, in both buttons and menu items, are disabled
                    ' after a successful replacement.
                    IncluirArtigo.Enabled = False
                    IncluirArtigoMenuItem.Enabled = False
                    SubstituirArtigo.Enabled = False
                    SubstituirArtigoMenuItem.Enabled = False
                    ' The total is recalculated so it reflects the new line cost.
                    CalcularCustoTotal()
                End If
            End If
        End With

        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub

End Class
