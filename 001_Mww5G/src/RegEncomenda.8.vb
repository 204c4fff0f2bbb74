' Opens modal child dialogs for the selected rows of the order's lists, loads an order picked from
' one of three outside lists, and refreshes per-supplier consultation totals. Each dialog method
' shows its child modally and then reads the form's RegAlterado flag. When the flag is set, it
' enables Aplicar, refreshes the affected lists and totals, and clears the flag so the next dialog
' starts from False. ActualizarConsultas writes summed values to the database and the consultation
' list, and sets TotArtigos and TotOutros, which AbrirCustoEnc later hands to the cost dialog. The
' dialog methods end by returning selection and focus to their list.
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegEncomenda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Needs a selected row in both the reception and order article lists, and the order row's text
    ''' must be numeric because CInt turns it into the item number passed to the dialog.
    ''' </summary>
    Public Sub AbrirArtigoRec()
        Dim Continuar, PermArtCusto As Boolean
        ' Continuar starts True and is cleared only by a failed permission check, which skips the
        ' dialog.
        Continuar = True
        'Verificar se foi seleccionado algum artigo na recepcao
        If LVArtigosRec.SelectedItems.Count <> 0 AndAlso LVArtigosEnc.SelectedItems.Count <> 0 AndAlso IsNumeric(LVArtigosEnc.SelectedItems(0).Text) Then 'Artigos
            'Verificar se o utilizador tem permissoes para ver informacao do artigo
            If Not VerificarAcessosUtilizadorArtigo() Then
                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Continuar = False
            Else
                'Verificar se o utilizador tem permissoes para ver o custo do artigo
                If LVArtigosRec.SelectedItems(0).ForeColor = SystemColors.WindowText Then
                    PermArtCusto = Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(LVArtigosRec.SelectedItems(0).Tag), True)
                    If Not PermArtCusto Then
                        Continuar = False
                    End If
                End If
            End If
            If Continuar Then
                'Abrir janela da recepcao do artigo da encomenda
                Dim RegEncArtRec As New RegEncArtRec With {.Tag = "AbrirRecArtigo", .CodIntEncomenda = CodIntEncomenda, .CodIntFornecedor = CodIntFornecedor,
                    .EncItmArtigo = CInt(LVArtigosEnc.SelectedItems(0).Text), .EncCodArtigo = CStr(LVArtigosEnc.SelectedItems(0).Tag)}
                RegEncArtRec.ShowDialog()
                ' The reception list is reloaded before the reception state and reception costs
                ' are recomputed, so those steps see the dialog's changes.
                If RegAlterado Then
                    Aplicar.Enabled = True
                    ActualizarArtigoRec(CodIntEncomenda)
                    VerificarRecepcaoEncomenda()
                    CalcularCustoArtigosRec()
                    RegAlterado = False
                End If
            End If
        Else
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        ' Selection and focus return to the list whether or not the dialog opened.
        LVArtigosRec.Select()
        LVArtigosRec.Focus()
    End Sub

    Public Sub AbrirCustoEnc()
        If LVCustos.SelectedItems.Count <> 0 Then
            ' Both Tag (value) and Text (display) of the current article and other-cost subtotals
            ' are copied into the cost dialog.
            Dim RegEncCusto As New RegEncCusto With {
                .Tag = "AbrirEncCusto",
                .CodIntEncomenda = CodIntEncomenda
            }
            RegEncCusto.SubTotArtigos.Tag = TotArtigos.Tag
            RegEncCusto.SubTotArtigos.Text = TotArtigos.Text
            RegEncCusto.SubTotOutros.Tag = TotOutros.Tag
            RegEncCusto.SubTotOutros.Text = TotOutros.Text
            ' Editing is locked unless the order state tag is DRF or ENC. For example, "DRF" makes
            ' the first comparison False, so RegBloqueado is False.
            RegEncCusto.RegBloqueado = (EstadoEncomenda.Tag <> "DRF" And EstadoEncomenda.Tag <> "ENC")
            RegEncCusto.ShowDialog()
            If RegAlterado Then
                Aplicar.Enabled = True
                CalcularCustoTotal()
                RegAlterado = False
            End If
        Else
            MsgBox(Funções.LoadString("F2749"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVCustos.Select()
        LVCustos.Focus()
    End Sub

    Public Sub AbrirEncomenda()
        'Abrir janela com valores dos Encomendas
        With Principal.ListView 'Lista Geral
            ' Assumes a selected item; SelectedItems(0) throws otherwise. Reg is zero-based and
            ' shown one-based, so index 4 of 10 items displays "5 / 10". The item's Tag holds the
            ' order code that LerEncomenda loads.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            CodIntEncomenda = .SelectedItems(0).Tag
            LerEncomenda()
        End With
    End Sub

    Public Sub AbrirEncomendaEstatisticas()
        'Abrir janela com valores dos Encomendas
        With EstatisticasArtigo.LV1 'Lista Geral
            ' Same steps as AbrirEncomenda, but Reg and TotalReg now refer to this statistics
            ' list.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            CodIntEncomenda = .SelectedItems(0).Tag
            LerEncomenda()
        End With
    End Sub

    Public Sub AbrirEncomendaPedCompra()
        'Abrir janela com valores dos Encomendas
        With RegPedidoCmp.LVEnc 'Lista Geral
            ' Same steps as AbrirEncomenda, using the purchase request's order list as the source.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            CodIntEncomenda = .SelectedItems(0).Tag
            LerEncomenda()
        End With
    End Sub

    Public Sub AbrirOutroEnc()
        If LVOutrosEnc.SelectedItems.Count <> 0 Then
            'Abrir janela do outro custo da encomenda
            Dim RegEncOutro As New RegEncOutro With {.Tag = "AbrirEncOutro", .CodIntEncomenda = CodIntEncomenda}
            ' Fornecedores is indexed in step with the combo items, so the selected index yields
            ' the supplier code for the dialog.
            If CBConsultasOutros.SelectedIndex <> -1 Then
                RegEncOutro.Fornecedor.Tag = Fornecedores(CBConsultasOutros.SelectedIndex) 'dar codigo do fornecedor
                RegEncOutro.Fornecedor.Text = CBConsultasOutros.Text
            End If
            ' The description grows only while each earlier part is non-blank. For example, "A",
            ' "12" and "Motor" give "A-12 - Motor", while a blank structure code gives just "A",
            ' even with a description.
            If CodTipoEncomenda.Text.Trim <> "" Then
                RegEncOutro.DscEncomenda = CodTipoEncomenda.Text
                If CodEstrutura.Text.Trim <> "" Then
                    RegEncOutro.DscEncomenda &= "-" & CodEstrutura.Text
                    If DscEncomenda.Text.Trim <> "" Then
                        RegEncOutro.DscEncomenda &= " - " & DscEncomenda.Text
                    End If
                End If
            End If
            RegEncOutro.RegBloqueado = (EstadoEncomenda.Tag <> "DRF" And EstadoEncomenda.Tag <> "ENC")
            RegEncOutro.ShowDialog()
            ' The dialog is disposed before RegAlterado is checked; the check reads this form's
            ' flag, not the dialog's.
            RegEncOutro.Dispose()
            RegEncOutro = Nothing
            If RegAlterado Then
                Aplicar.Enabled = True
                CalcularCustoOutrosEnc()
                RegAlterado = False
            End If
        Else
            MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVOutrosEnc.Select()
        LVOutrosEnc.Focus()
    End Sub

    Public Sub AbrirOutroRec()
        If LVOutrosRec.SelectedItems.Count <> 0 AndAlso LVOutrosEnc.SelectedItems.Count <> 0 Then
            ' A gray order row marks an item with nothing left to receive, so a warning is shown
            ' instead of the dialog.
            If LVOutrosEnc.SelectedItems(0).ForeColor = Color.Gray Then 'item sem quantidade a receber
                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Else
                ' Permission is checked on the received row's Tag; when it is denied, nothing is
                ' shown and the dialog is skipped.
                Dim PermOutroCusto As Boolean = Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(LVOutrosRec.SelectedItems(0).Tag), True)
                If PermOutroCusto Then
                    ' The order row's text identifies which other cost is being received.
                    Dim RegEncOutro As New RegEncOutroRec With {.Tag = "AbrirRecOutro", .CodEncOutro = LVOutrosEnc.SelectedItems(0).Text, .CodIntEncomenda = CodIntEncomenda, .CodIntFornecedor = CodIntFornecedor}
                    RegEncOutro.ShowDialog()
                    If RegAlterado Then
                        Aplicar.Enabled = True
                        ActualizarOutroRec(CodIntEncomenda)
                        VerificarRecepcaoEncomenda()
                        CalcularCustoOutrosRec()
                        RegAlterado = False
                    End If
                End If
            End If
        Else
            MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVOutrosRec.Select()
        LVOutrosRec.Focus()
    End Sub

    Public Sub AbrirRegDocumento()
        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                ' The row text is used as a file path; its existence is checked before
                ' Process.Start opens it with the associated program. Any exception from the start
                ' shows message F1007.
                If System.IO.File.Exists(.SelectedItems(0).Text) Then
                    Try
                        Process.Start(.SelectedItems(0).Text)
                    Catch ex As Exception
                        MsgBox(Funções.LoadString("F1007"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End Try
                Else
                    MsgBox(Funções.LoadString("F0669"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub ActualizarConsultas()
        Dim Str As String
        Dim Parametros(2) As Functions.Param
        Dim MaoObra, Serviço As Boolean
        Dim VlrTotMO, VlrTotSrv As Double
        ' Each consultation row's Tag is a supplier code. For every row the flags and totals are
        ' reset, so values from the previous supplier never carry over.
        For Each Item As ListViewItem In LVConsultas.Items
            MaoObra = False
            Serviço = False
            VlrTotMO = 0
            VlrTotSrv = 0
            'Mão de Obra e Serviços
            Str = "SELECT CodTipReg, SUM(TotVlrEnc) As Total FROM ReqEncItemConsul " &
                    "WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & Funções.FixString(CStr(Item.Tag)) & "' AND CodTipReg IN ('M', 'O') GROUP BY CodTipReg"
            Using Rst As DataSet = Funções.BDSelect(Str)
                If Rst.Tables.Count <> 0 Then
                    ' An exception while reading rows ends the loop, keeping whatever totals were
                    ' read before it.
                    Try
                        For Each Rw As DataRow In Rst.Tables(0).Rows
                            ' Type codes are compared case-insensitively. A null sum is ignored,
                            ' so that type is treated as absent.
                            If Not Rw.IsNull("CodTipReg") AndAlso Rw("CodTipReg").ToString.ToUpper = "M" AndAlso Not Rw.IsNull("Total") Then
                                VlrTotMO = CDbl(Rw("Total"))
                                MaoObra = True
                            ElseIf Not Rw.IsNull("CodTipReg") AndAlso Rw("CodTipReg").ToString.ToUpper = "O" AndAlso Not Rw.IsNull("Total") Then
                                VlrTotSrv = CDbl(Rw("Total"))
                                Serviço = True
                            End If
                        Next
                    Catch Ex As Exception
                    End Try
                End If
                Rst.Clear()
            End Using
            ' The labour total goes to VlrTotArt. An absent type is written as an empty string
            ' rather than zero. For example, M=150 with no O gives VlrTotArt 150, VlrTotSrv "" and
            ' VlrConsul 150.
            Parametros(0).Campo = "VlrTotArt"
            Parametros(0).Tipo = DbType.Double
            Parametros(0).Valor = If(MaoObra, VlrTotMO, "")
            Parametros(1).Campo = "VlrTotSrv"
            Parametros(1).Tipo = DbType.Double
            Parametros(1).Valor = If(Serviço, VlrTotSrv, "")
            Parametros(2).Campo = "VlrConsul"
            Parametros(2).Tipo = DbType.Double
            Parametros(2).Valor = If(MaoObra Or Serviço, VlrTotMO + VlrTotSrv, "")
            ' The list row is updated only when the database update reports success.
            If Funções.BDActualizar("ReqEncConsultas", Parametros, "UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & Funções.FixString(CStr(Item.Tag)) & "'") Then
                'Mostrar totais na lista geral
                Item.SubItems(1).Tag = If(MaoObra, VlrTotMO, "")
                Item.SubItems(1).Text = If(MaoObra, VlrTotMO.ToDecimal, "")
                Item.SubItems(2).Tag = If(Serviço, VlrTotSrv, "")
                Item.SubItems(2).Text = If(Serviço, VlrTotSrv.ToDecimal, "")
                Item.SubItems(3).Tag = If(MaoObra Or Serviço, (VlrTotMO + VlrTotSrv), "")
                Item.SubItems(3).Text = If(MaoObra Or Serviço, (VlrTotMO + VlrTotSrv).ToDecimal, "")
                ' For the order's own supplier, the header totals are set numerically, so an
                ' absent type shows 0 here rather than blank.
                If Item.Tag = CodIntFornecedor Then
                    TotArtigos.Tag = VlrTotMO
                    TotArtigos.Text = VlrTotMO.ToDecimal
                    TotOutros.Tag = VlrTotSrv
                    TotOutros.Text = VlrTotSrv.ToDecimal
                End If
            End If
        Next
    End Sub

    Public Sub AbrirPedidoCompra()
        If LVPedidos.SelectedItems.Count <> 0 Then
            ' Only the presence of a selection is checked; the dialog is opened with just its Tag,
            ' not the selected row's data.
            Dim RegPedidoCmp As New RegPedidoCmp With {.Tag = "AbrirPedidoEncomenda"}
            RegPedidoCmp.ShowDialog()
        Else
            MsgBox(Funções.LoadString("F3279"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVPedidos.Select()
        LVPedidos.Focus()
    End Sub
End Class
