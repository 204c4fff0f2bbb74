' Handles the stock and purchasing side of a material request form. It loads the stock entries
' already recorded for the selected request line, and it runs the actions started from that line:
' creating a purchase request, registering a stock issue, adding a new article to the article
' master, or attaching a message. Each action reads the current selection in LVArtigosReq and
' form-level state such as CodIntPedido and the Tag values of lookup controls, then opens a modal
' dialog. After a confirmed purchase or issue it enables Aplicar and reloads the lists through
' LerArtigosReq and VerificarRecepcaoPedido.
Imports ObsaRen
Imports System.Data

Partial Public Class RegPedidoMat
    Inherits System.Windows.Forms.Form

#Region "DeclaraçõesGlobais"

#End Region

#Region "Funções"

    ''' <summary>
    ''' Rebuilds LVArtigosEnt from Cadap rows of type 'M' that belong to the current request and to
    ''' the selected request line. The line is matched by its item number in Text and its article
    ''' code in SubItems(1).Tag. It reads SelectedItems(0) without checking, so a line must be
    ''' selected or the call throws.
    ''' </summary>
    Public Sub LerArtigosEnc()

        Dim SQLStr As String = String.Empty
        Dim LVArtigosEntItems As New List(Of ListViewItem)
        Dim LinhaEntArt As ListViewItem
        Dim QuantidadeEnc As Double = 0
        Dim EntradaArm As String = String.Empty

        LVArtigosEnt.Items.Clear()
        ' The sorter is removed during filling so that adding items does not trigger sorting. It
        ' is put back after all items are present.
        LVArtigosEnt.ListViewItemSorter = Nothing
        LVArtigosEnt.BeginUpdate()

        ' The boolean literal depends on the engine: JET takes True and SQL takes 1. For any other
        ' MotorBD value SQLStr stays empty, and the storage-flag filter is left out of the query.
        If Propriedades.MotorBD = "JET" Then
            SQLStr = "AND Cadap.FlgArmaze = True "
        ElseIf Propriedades.MotorBD = "SQL" Then
            SQLStr = "AND Cadap.FlgArmaze = 1 "
        End If

        ' SQLStr is reused: the flag fragment built above is appended at the end of the full
        ' query. The item number goes through CInt, so a non-numeric Text throws before any query
        ' runs.
        SQLStr = "SELECT Cadap.UltAptReg, Cadap.CodDocCst, Cadap.CodTipReg, Cadap.CodRefere, Cadap.CodTipMov, " &
                        "Cadap.DatAptReg, Cadap.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", " &
                        "Cadap.QtdArtigo, Cadap.QtdArtDev, MestreArtigos.UndArtigo, Cadap.ValAptReg, Cadap.ValAptRegLoc, " &
                        "Cadap.CodConta_ FROM (Cadap LEFT JOIN MestreArtigos " &
                        "ON Cadap.CodArtigo = MestreArtigos.CodArtigo) " &
                        "WHERE Cadap.CodTipReg = 'M' AND Cadap.UltReqInt = " & CodIntPedido &
                        " AND Cadap.UltReqArt = " & CInt(LVArtigosReq.SelectedItems(0).Text) &
                        " AND Cadap.CodArtigo = '" & Funções.FixString(LVArtigosReq.SelectedItems(0).SubItems(1).Tag) & "' " &
                        SQLStr

        Using ds As DataSet = Funções.BDSelect(SQLStr)
            If ds.Tables.Count <> 0 Then
                Try
                    For Each dr As DataRow In ds.Tables(0).Rows
                        ' Rows without UltAptReg are skipped. That key is kept in the item's Tag.
                        If dr.IsNull("UltAptReg") = False Then
                            LinhaEntArt = New ListViewItem With {
                                .Tag = dr.Item("UltAptReg")
                            }
                            ' The first column holds CodDocCst when present. Otherwise it holds
                            ' CodTipMov, with " - CodRefere" appended when a reference exists; for
                            ' example "ENT" and "123" give "ENT - 123". If neither is present it
                            ' is empty.
                            EntradaArm = ""
                            If dr.IsNull("CodDocCst") = False AndAlso dr.Item("CodDocCst") <> "" Then
                                EntradaArm = dr.Item("CodDocCst")
                            ElseIf dr.IsNull("CodTipMov") = False AndAlso dr.Item("CodTipMov") <> "" Then
                                EntradaArm = dr.Item("CodTipMov") & If(dr.IsNull("CodRefere") = False AndAlso dr.Item("CodRefere") <> "", " - " & dr.Item("CodRefere"), "")
                            End If
                            LinhaEntArt.Text = EntradaArm
                            ' The date uses the configured date format followed by hours and
                            ' minutes.
                            LinhaEntArt.SubItems.Add(If(dr.IsNull("DatAptReg"), "", CDate(dr.Item("DatAptReg")).ToString(Propriedades.DateFormat & " HH:mm")))
                            EntradaArm = ""
                            If dr.IsNull("CodArtigo") = False AndAlso dr.Item("CodArtigo") <> "" Then
                                ' The article column is the code followed by whatever
                                ' DscMestreArtigos returns for this row.
                                EntradaArm = dr.Item("CodArtigo") & DscParam.DscMestreArtigos(dr, Idioma, True)
                            End If
                            LinhaEntArt.SubItems.Add(EntradaArm)
                            ' The net quantity is QtdArtigo minus QtdArtDev, with nulls counted as
                            ' 0. For example, 10 received and 4 returned give 6.
                            QuantidadeEnc = If(dr.IsNull("QtdArtigo") = False, dr.Item("QtdArtigo"), 0)
                            If dr.IsNull("QtdArtDev") = False Then
                                QuantidadeEnc -= dr.Item("QtdArtDev")
                            End If
                            LinhaEntArt.SubItems.Add(QuantidadeEnc.ToDecimal)
                            LinhaEntArt.SubItems.Add(If(dr.IsNull("UndArtigo") = False, dr.Item("UndArtigo"), ""))
                            ' Shows the local-currency value only when a local currency is set and
                            ' differs from the global one; otherwise ValAptReg is shown.
                            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                LinhaEntArt.SubItems.Add(CDbl(If(dr.IsNull("ValAptRegLoc") = False, dr.Item("ValAptRegLoc"), 0)).ToDecimal)
                            Else
                                LinhaEntArt.SubItems.Add(CDbl(If(dr.IsNull("ValAptReg") = False, dr.Item("ValAptReg"), 0)).ToDecimal)
                            End If
                            LinhaEntArt.SubItems.Add(If(dr.IsNull("CodConta_") = False, dr.Item("CodConta_"), ""))
                            LinhaEntArt.ForeColor = Color.Gray
                            LinhaEntArt.ImageIndex = 3
                            ' Entries whose net quantity is zero are left out. For example, 5
                            ' received and 5 returned is not listed.
                            If QuantidadeEnc <> 0 Then
                                LVArtigosEntItems.Add(LinhaEntArt)
                            End If
                        End If
                    Next
                    ' Items are added in one batch after the loop. If an exception is raised
                    ' partway through, none of the built items are added, and the error dialog
                    ' shows the message instead.
                    LVArtigosEnt.Items.AddRange(LVArtigosEntItems.ToArray)
                Catch ex As Exception
                    Dim msgErro As New Erro With {
                        .Produto = Principal.Produto
                    }
                    msgErro.CodErro.Text = ex.Message
                    msgErro.ShowDialog()
                End Try
            End If
            ds.Clear()
        End Using
        With LVArtigosEnt
            ' The sorter is reattached before EndUpdate, and the first item is selected and
            ' scrolled into view.
            .ListViewItemSorter = CSArtigosEnt
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .EndUpdate()
        End With

        Funções.RedimListView(LVArtigosEnt)

    End Sub
    ''' <summary>
    ''' Opens the article master registration in "IncluirMaterialPedido" mode for the selected
    ''' request line. The dialog is prefilled from that line's new-article fields in It_Req_Saida.
    ''' It reads SelectedItems(0) without checking, so a line must be selected.
    ''' </summary>
    Public Sub IncluirArtigoMestreArtigos()

        Dim SQLStr As String = String.Empty
        Dim RegMestreArtigos As New RegMaterialMestreArtigos

        RegMestreArtigos.Tag = "IncluirMaterialPedido"
        RegMestreArtigos.CodArmazem = CodArmazem.Tag
        RegMestreArtigos.CodIntPedido = CodIntPedido
        ' CodIntArtigo receives the line's item number as text.
        RegMestreArtigos.CodIntArtigo = LVArtigosReq.SelectedItems(0).Text

        SQLStr = "SELECT CodNewArt, DscNewArt, UndNewArt FROM It_Req_Saida " &
                    "WHERE UltReqInt = " & CodIntPedido & " AND UltReqArt = " & CInt(LVArtigosReq.SelectedItems(0).Text)

        Using ds As DataSet = Funções.BDSelect(SQLStr)
            If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Try
                    ' CodNewArt is placed in the CodFabricante field. Any exception while
                    ' prefilling is ignored, and the dialog still opens.
                    RegMestreArtigos.CodFabricante.Text = If(ds.Tables(0).Rows(0).IsNull("CodNewArt") = False, ds.Tables(0).Rows(0).Item("CodNewArt"), "")
                    RegMestreArtigos.DscArtigo.Text = If(ds.Tables(0).Rows(0).IsNull("DscNewArt") = False, ds.Tables(0).Rows(0).Item("DscNewArt"), "")
                    RegMestreArtigos.CBUndArtigo.Text = If(ds.Tables(0).Rows(0).IsNull("UndNewArt") = False, ds.Tables(0).Rows(0).Item("UndNewArt"), "")
                Catch ex As Exception
                End Try
            End If
            ds.Clear()
        End Using

        ' Only a confirmed registration disables IncluirArtigoMenuItem; cancelling leaves it as it
        ' was.
        If RegMestreArtigos.ShowDialog() = DialogResult.OK Then
            IncluirArtigoMenuItem.Enabled = False
        End If

        RegMestreArtigos.Dispose()
        RegMestreArtigos = Nothing
        LVArtigosReq.Select()
        LVArtigosReq.Focus()

    End Sub
    ''' <summary>
    ''' Creates a purchase request for the selected line. This happens only when the line's Tag is
    ''' 0, it has an article code and its image index is not 2. It asks for a quantity, inserts a
    ''' header into ReqCompra and then one line into ItReqCompra, and finally opens RegPedidoCmpNovo
    ''' for the new request.
    ''' </summary>
    Public Sub IncluirPedidoCompra()

        Dim SQLStr As String = String.Empty
        Dim SelArtQtde As New SelArtQuantidade
        ' The default urgency is 2, but it is replaced by GrauUrgenciaArtigo before it is used.
        Dim GrauUrgencia As Integer = 2
        ' Upper bounds 15 and 7 give 16 and 8 elements, and each index is filled below, one per
        ' inserted column.
        Dim TbParam(15) As ObsaRen.Functions.Param
        Dim TbParamCmp(7) As ObsaRen.Functions.Param
        Dim Qtdade As Double = 0
        Dim QtdadeOK As Boolean = False
        Dim CodPedCmp As Integer
        Dim RubEnt As String

        If LVArtigosReq.SelectedItems.Count <> 0 AndAlso LVArtigosReq.SelectedItems(0).Tag = 0 AndAlso LVArtigosReq.SelectedItems(0).SubItems(1).Tag <> "" Then

            If LVArtigosReq.SelectedItems(0).ImageIndex <> 2 Then

                GrauUrgencia = GrauUrgenciaArtigo(LVArtigosReq.SelectedItems(0).SubItems(1).Tag)

                SelArtQtde.Armazem = CodArmazem.Tag
                SelArtQtde.Artigos.Add(New SelArtQuantidade.Artigo With {.CodIntPedido = CodIntPedido,
                                                                         .Item = LVArtigosReq.SelectedItems(0).Text,
                                                                         .CodArtigo = LVArtigosReq.SelectedItems(0).SubItems(1).Tag})
                If SelArtQtde.ShowDialog() = DialogResult.OK Then
                    ' The quantity is read from column 4 of the dialog's first row. A non-numeric
                    ' or zero value leaves QtdadeOK False, and nothing is inserted.
                    If IsNumeric(SelArtQtde.LVArtigos.Items(0).SubItems(4).Text) Then
                        Qtdade = CDbl(SelArtQtde.LVArtigos.Items(0).SubItems(4).Text)
                    End If
                    If Qtdade <> 0 Then
                        QtdadeOK = True
                    End If
                End If
                SelArtQtde.Dispose()
                SelArtQtde = Nothing

                If QtdadeOK Then
                    ' The new code is stored both as a number and as a seven-digit zero-padded
                    ' string; for example 42 becomes "0000042".
                    CodPedCmp = Funções.CalcularCódigoReqCmp()
                    TbParamCmp(0).Campo = "UltReqCmp"
                    TbParamCmp(0).Tipo = DbType.Double
                    TbParamCmp(0).Valor = CodPedCmp
                    TbParamCmp(1).Campo = "NroReqCmp"
                    TbParamCmp(1).Tipo = DbType.String
                    TbParamCmp(1).Valor = CodPedCmp.ToString("0000000")
                    TbParamCmp(2).Campo = "DscPedTrb"
                    TbParamCmp(2).Tipo = DbType.String
                    ' The description is a localized label followed by this request's number.
                    TbParamCmp(2).Valor = Funções.LoadString("F3920") & ": " & NroPedido.Text
                    TbParamCmp(3).Campo = "DatPedTrb"
                    TbParamCmp(3).Tipo = DbType.DateTime
                    TbParamCmp(3).Valor = Now
                    TbParamCmp(4).Campo = "StaPedTrb"
                    TbParamCmp(4).Tipo = DbType.String
                    TbParamCmp(4).Valor = "P"
                    TbParamCmp(5).Campo = "CodFunCnr"
                    TbParamCmp(5).Tipo = DbType.String
                    TbParamCmp(5).Valor = Principal.Utilizador.CodFuncionario
                    TbParamCmp(6).Campo = "DatNcsPed"
                    TbParamCmp(6).Tipo = DbType.DateTime
                    TbParamCmp(6).Valor = Now
                    TbParamCmp(7).Campo = "FlgNovoPt"
                    TbParamCmp(7).Tipo = DbType.Boolean
                    TbParamCmp(7).Valor = False

                    ' The request line is inserted only if the header insert returned True.
                    If Funções.BDInserir("ReqCompra", TbParamCmp) Then
                        RubEnt = Propriedades.RubEntradas
                        TbParam(0).Campo = "UltReqCmp"
                        TbParam(0).Tipo = DbType.Double
                        TbParam(0).Valor = CodPedCmp
                        TbParam(1).Campo = "CodTipReg"
                        TbParam(1).Tipo = DbType.String
                        TbParam(1).Valor = "M"
                        TbParam(2).Campo = "UltReqInt"
                        TbParam(2).Tipo = DbType.Double
                        TbParam(2).Valor = CodIntPedido
                        TbParam(3).Campo = "ItmEncArt"
                        TbParam(3).Tipo = DbType.Double
                        ' ItmEncArt is fixed at 1 because exactly one line is written for this
                        ' request.
                        TbParam(3).Valor = 1
                        TbParam(4).Campo = "CodArtigo"
                        TbParam(4).Tipo = DbType.String
                        TbParam(4).Valor = LVArtigosReq.SelectedItems(0).SubItems(1).Tag
                        TbParam(5).Campo = "QtdArtEnc"
                        TbParam(5).Tipo = DbType.Double
                        TbParam(5).Valor = Qtdade
                        TbParam(6).Campo = "FlgArmaze"
                        TbParam(6).Tipo = DbType.Boolean
                        TbParam(6).Valor = True
                        TbParam(7).Campo = "CodArmaze"
                        TbParam(7).Tipo = DbType.String
                        ' The warehouse falls back to Propriedades.Armazem when the form's
                        ' CodArmazem.Tag is empty.
                        TbParam(7).Valor = If(String.IsNullOrEmpty(CodArmazem.Tag) = False, CodArmazem.Tag, Propriedades.Armazem)
                        TbParam(8).Campo = "CodOrdClb"
                        TbParam(8).Tipo = DbType.String
                        TbParam(8).Valor = CodOT.Tag
                        TbParam(9).Campo = "CodObjeto"
                        TbParam(9).Tipo = DbType.String
                        TbParam(9).Valor = CodObjecto.Tag
                        TbParam(10).Campo = "CodSistem"
                        TbParam(10).Tipo = DbType.String
                        TbParam(10).Valor = CodSistema
                        TbParam(11).Campo = "FlgTipEnt"
                        TbParam(11).Tipo = DbType.String
                        ' CenCusto.Tag selects the target. "CenCusto" gives FlgTipEnt "I" with the
                        ' code in CodCenCst. "Cliente" gives "E" with the code in CodCliNte. Any
                        ' other value leaves parameters 11 to 13 without a Valor.
                        If CenCusto.Tag = "CenCusto" Then
                            TbParam(11).Valor = "I"
                        ElseIf CenCusto.Tag = "Cliente" Then
                            TbParam(11).Valor = "E"
                        End If
                        TbParam(12).Campo = "CodCenCst"
                        TbParam(12).Tipo = DbType.String
                        If CenCusto.Tag = "CenCusto" Then
                            TbParam(12).Valor = CodCenCusto.Tag
                        ElseIf CenCusto.Tag = "Cliente" Then
                            TbParam(12).Valor = ""
                        End If
                        TbParam(13).Campo = "CodCliNte"
                        TbParam(13).Tipo = DbType.String
                        If CenCusto.Tag = "CenCusto" Then
                            TbParam(13).Valor = ""
                        ElseIf CenCusto.Tag = "Cliente" Then
                            TbParam(13).Valor = CodCenCusto.Tag
                        End If
                        TbParam(14).Campo = "CodConta_"
                        TbParam(14).Tipo = DbType.String
                        ' The account is Propriedades.RubEntradas when it is non-empty, otherwise
                        ' the form's CodRubrica.Tag.
                        TbParam(14).Valor = If(RubEnt <> "", RubEnt, CodRubrica.Tag)
                        TbParam(15).Campo = "PriPedTrb"
                        TbParam(15).Tipo = DbType.Double
                        TbParam(15).Valor = GrauUrgencia
                        If Funções.BDInserir("ItReqCompra", TbParam) Then
                            Dim TmpPedCmp As New RegPedidoCmpNovo With {
                                .Tag = "IncluirPedido",
                                .CodIntPedido = CodPedCmp
                            }
                            ' Only a confirmed dialog triggers the follow-up. It enables Aplicar,
                            ' switches to tab 2 and lets pending events run before reloading. It
                            ' then re-checks reception, moves focus to the purchase list and
                            ' records the code in PedCompraNovos.
                            If TmpPedCmp.ShowDialog() = DialogResult.OK Then
                                Aplicar.Enabled = True
                                TBPedido.SelectedIndex = 2
                                Application.DoEvents()
                                LerArtigosReq()
                                VerificarRecepcaoPedido()
                                LVPedCompra.Select()
                                LVPedCompra.Focus()
                                PedCompraNovos.Add(CodPedCmp)
                            End If
                        End If
                    End If
                End If
            Else
                ' Shown when the selected line has image index 2.
                MsgBox(Funções.LoadString("F3235"), vbInformation, Funções.LoadString("F0020"))
            End If

        Else
            ' Shown when there is no selection, or the selected line has Tag other than 0 or no
            ' article code.
            MsgBox(Funções.LoadString("F0427"), vbInformation, Funções.LoadString("F0020"))
        End If

        LVArtigosReq.Select()
        LVArtigosReq.Focus()

    End Sub
    ''' <summary>
    ''' Branches on the selected line's Tag. With Tag 0 and an article code it registers a stock
    ''' issue through RegArt. With Tag 1 it opens the article master registration, but only if the
    ''' user has both MAT012 and MAT001 access.
    ''' </summary>
    Public Sub IncluirSaidaArmazem()

        Dim ArtigoOK As Boolean = False
        Dim CodArt As String = String.Empty
        Dim SQLStr As String = String.Empty
        Dim RegArt As RegArt

        If LVArtigosReq.SelectedItems.Count <> 0 AndAlso LVArtigosReq.SelectedItems(0).Tag = 0 AndAlso LVArtigosReq.SelectedItems(0).SubItems(1).Tag <> "" Then
            If LVArtigosReq.SelectedItems(0).ImageIndex <> 2 Then

                ' Checks that the article exists in Artigos for Propriedades.Armazem, not for the
                ' form's CodArmazem.Tag.
                SQLStr = "SELECT CodArtigo FROM Artigos WHERE CodArtigo = '" & Funções.FixString(LVArtigosReq.SelectedItems(0).SubItems(1).Tag) &
                    "' AND CodArmaze = '" & Funções.FixString(Propriedades.Armazem) & "'"

                Using ds As DataSet = Funções.BDSelect(SQLStr)
                    If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                        ArtigoOK = True
                    End If
                    ds.Clear()
                End Using
                If ArtigoOK Then
                    ' RegArt is given the request code and the OT, object, cost center and account
                    ' tags of this form.
                    RegArt = New RegArt With {
                        .Tag = "IncluirSaidaPedido",
                        .CodIntPedidoMat = CodIntPedido
                    }
                    RegArt.CodOT.Tag = CodOT.Tag
                    RegArt.CodObjecto.Tag = CodObjecto.Tag
                    RegArt.CenCusto.Tag = CenCusto.Tag
                    RegArt.CodCenCusto.Tag = CodCenCusto.Tag
                    RegArt.CodRubrica.Tag = CodRubrica.Tag
                    RegArt.ShowDialog()
                    ' RegAlterado is a form-level flag that is read after the dialog closes and
                    ' reset here. When it is set, the request lines are reloaded.
                    If RegAlterado Then
                        Aplicar.Enabled = True
                        ' The article code is saved before LerArtigosReq rebuilds the list.
                        ' Selection is then restored on the first item whose SubItems(1).Tag
                        ' matches it.
                        CodArt = LVArtigosReq.SelectedItems(0).SubItems(1).Tag
                        LerArtigosReq()
                        Dim itemToSelect As ListViewItem = LVArtigosReq.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i As ListViewItem) i.SubItems(1).Tag = CodArt)
                        If itemToSelect IsNot Nothing Then
                            itemToSelect.Selected = True
                            itemToSelect.Focused = True
                            itemToSelect.EnsureVisible()
                        End If
                        VerificarRecepcaoPedido()
                        RegAlterado = False
                    End If
                Else
                    ' The message shows the selected line's displayed article text when the
                    ' article is not found in the warehouse.
                    MsgBox(Funções.LoadString("F3922") & Environment.NewLine & Environment.NewLine & " - " & LVArtigosReq.SelectedItems(0).SubItems(1).Text,
                           vbExclamation, Funções.LoadString("F0020"))
                End If
                LVArtigosEnt.Select()
                LVArtigosEnt.Focus()
            Else
                MsgBox(Funções.LoadString("F3235"), vbInformation, Funções.LoadString("F0020"))
                LVArtigosReq.Select()
                LVArtigosReq.Focus()
            End If

        ElseIf LVArtigosReq.SelectedItems.Count <> 0 AndAlso LVArtigosReq.SelectedItems(0).Tag = 1 Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                IncluirArtigoMestreArtigos()
            End If
            LVArtigosReq.Select()
            LVArtigosReq.Focus()

        Else
            MsgBox(Funções.LoadString("F0427"), vbInformation, Funções.LoadString("F0020"))
            LVArtigosReq.Select()
            LVArtigosReq.Focus()

        End If

    End Sub
    ''' <summary>
    ''' Opens the message dialog in "IncluirMensagemPedMat" mode for the current request. Its result
    ''' is not checked, and focus then moves to the messages list.
    ''' </summary>
    Public Sub IncluirPedidoMensagem()

        Dim TmpMensagem As New MensagemPedido

        TmpMensagem.Tag = "IncluirMensagemPedMat"
        TmpMensagem.CodIntPedido = CodIntPedido
        TmpMensagem.ShowDialog()
        LVMensagens.Select()
        LVMensagens.Focus()

    End Sub
#End Region

End Class
