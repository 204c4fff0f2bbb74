' Adds records to an order held in this form: received articles, supplier consultations, extra
' costs, other items, received other items, additional notes and the order header itself. Most
' methods open a modal registration dialog, passing it the order key CodIntEncomenda and sometimes
' CodIntFornecedor. After the dialog closes they read RegAlterado, and only when it is set do they
' enable Aplicar, refresh the affected list and totals, and reset the flag to False. The
' consultation and note methods instead write to ReqEncConsultas, ReqEncItemConsul and
' ReqEncNotasAdc through BDInserir. The sorted Fornecedores list must stay in step with the
' supplier combo boxes.
Imports System.Data.OleDb
Imports System.Environment
Imports Microsoft.VisualBasic.PowerPacks
Imports ObsaRen.Functions

Partial Public Class RegEncomenda
    Inherits Form

    ''' <summary>
    ''' Requires a selected LVArtigosEnc row whose text is numeric. That text becomes the item
    ''' number EncItmArtigo and the row Tag becomes the article code EncCodArtigo. Rows with image
    ''' index 2 need a Yes answer before going on. Every other row needs
    ''' VerificarAcessosUtilizadorArtigo to pass.
    ''' </summary>
    Public Sub IncluirArtigoRec()
        Dim Inclusao As Boolean = True
        If LVArtigosEnc.SelectedItems.Count <> 0 AndAlso IsNumeric(LVArtigosEnc.SelectedItems(0).Text) Then
            If LVArtigosEnc.SelectedItems(0).ImageIndex = 2 Then
                ' DefaultButton2 makes No the default answer, so pressing Enter cancels the
                ' inclusion.
                If MsgBox(LoadString("F2812") & NewLine & NewLine & LoadString("F2999"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
                          LoadString("F0020")) = MsgBoxResult.No Then Inclusao = False
            Else
                If Not VerificarAcessosUtilizadorArtigo() Then
                    MsgBox(LoadString("F1114"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    Inclusao = False
                End If
            End If
            If Inclusao Then
                ' The Tag string tells the shared RegEncArtRec dialog which operation to perform,
                ' and the remaining properties give it the order, supplier and article context.
                Dim Registo As New RegEncArtRec With {.Tag = "IncluirRecArtigo",
                                                      .CodIntEncomenda = CodIntEncomenda,
                                                      .CodIntFornecedor = CodIntFornecedor,
                                                      .DscEncomenda = DscEncomenda.Text,
                                                      .EncItmArtigo = LVArtigosEnc.SelectedItems(0).Text,
                                                      .EncCodArtigo = LVArtigosEnc.SelectedItems(0).Tag
                }
                Registo.ShowDialog()
                ' The refresh runs in a set order: reload the received list for this order, check
                ' the order's reception state, then recompute costs. Resetting RegAlterado keeps
                ' the next dialog from triggering a stale refresh.
                If RegAlterado Then
                    Aplicar.Enabled = True
                    RedimListView(LVArtigosRec)

                    ActualizarArtigoRec(CodIntEncomenda)
                    VerificarRecepcaoEncomenda()
                    CalcularCustoArtigosRec()
                    RegAlterado = False
                End If
            End If
            ' Focus moves to the received list whether the user confirmed, was refused, or
            ' cancelled the dialog.
            LVArtigosRec.Select() : LVArtigosRec.Focus()
        Else
            ' Reached when nothing is selected or the selected row's text is not numeric.
            MsgBox(LoadString("F0427"), MsgBoxStyle.Information, LoadString("F0020"))
            LVArtigosEnc.Select() : LVArtigosEnc.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Opens the supplier picker in multi-select mode. For each chosen supplier not yet in
    ''' LVConsultas, it inserts a ReqEncConsultas row linking the supplier code to this order. Then
    ''' it adds a list row and copies the order lines for that supplier. Suppliers already present
    ''' are skipped without a message.
    ''' </summary>
    Public Sub IncluirConsultaEnc()
        Dim Tabela As String = "ReqEncConsultas"
        Dim Campos(1) As Param
        Dim Inclusao As Boolean = False
        Dim Indice As Integer = -1


        With Principal.SelFornecedor
            .MultiFornecedor = True
            .Parametrização = False
            If .ShowDialog = DialogResult.OK Then
                For Each Item As ListViewItem In .LVParam.SelectedItems
                    ' A consultation row is identified by its Tag, which holds the supplier code,
                    ' so it is compared with the picker row's text.
                    Dim ItemNew As ListViewItem = (From Item1 As ListViewItem In LVConsultas.Items Where Item1.Tag = Item.Text).FirstOrDefault

                    If ItemNew Is Nothing Then
                        Campos(0).Campo = "UltRqcEnc"
                        Campos(0).Tipo = DbType.Double
                        Campos(0).Valor = CodIntEncomenda
                        Campos(1).Campo = "CodForNcd"
                        Campos(1).Tipo = DbType.String
                        Campos(1).Valor = Item.Text

                        ' Only a successful insert updates Fornecedores, the list and the item
                        ' copy. A failed insert leaves that supplier out and Inclusao unchanged.
                        If BDInserir(Tabela, Campos) Then
                            Inclusao = True
                            Fornecedores.Add(Item.Text)
                            ' The visible text joins the supplier code with the picker's second
                            ' column. The three empty subitems, each with an empty Tag, give the
                            ' row its remaining columns.
                            ItemNew = New ListViewItem With {.Tag = Item.Text, .Text = Item.Text & " - " & Item.SubItems(1).Text}
                            ItemNew.SubItems.Add("")
                            ItemNew.SubItems(1).Tag = ""
                            ItemNew.SubItems.Add("")
                            ItemNew.SubItems(2).Tag = ""
                            ItemNew.SubItems.Add("")
                            ItemNew.SubItems(3).Tag = ""
                            ItemNew.Selected = True
                            ItemNew.Focused = True
                            LVConsultas.Items.Add(ItemNew)

                            ' Item lines are copied only after the consultation header row exists.
                            IncluirConsultaFornecedor(Item.Text)
                        End If
                    End If
                Next
                If Inclusao Then
                    ' Sorting keeps the list in the same order as the combo boxes rebuilt below.
                    ' Index i in Fornecedores matches index i in CBConsultaArt and
                    ' CBConsultasOutros, and index i+1 in CBFornecedor, which starts with a blank
                    ' entry.
                    Fornecedores.Sort()

                    CBFornecedor.Items.Clear() : CBFornecedor.Items.Add("")
                    CBConsultaArt.Items.Clear() : CBConsultasOutros.Items.Clear()
                    For Each CodFornecedor In Fornecedores
                        RegFornecedor.CodFornecedor = CodFornecedor
                        ' RegFornecedor is reused for each code. CarregarFornecedor fills its
                        ' Texto, and CBFornecedor gets that text in upper case.
                        Funções.CarregarFornecedor(RegFornecedor) : CBFornecedor.Items.Add(RegFornecedor.Texto.ToUpper)
                        CBConsultaArt.Items.Add(RegFornecedor.Texto) : CBConsultasOutros.Items.Add(RegFornecedor.Texto)
                    Next

                    If CodIntFornecedor <> "" Then
                        ' Example: Fornecedores = {"A01","B02"} and CodIntFornecedor = "B02" give
                        ' IndexOf 1, so CBFornecedor index 2 and the other two index 1. A code not
                        ' in the list gives -1, which selects the blank CBFornecedor entry and
                        ' clears the other two selections.
                        Indice = Fornecedores.IndexOf(CodIntFornecedor)
                        CBFornecedor.SelectedIndex = Indice + 1 : CBConsultaArt.SelectedIndex = Indice : CBConsultasOutros.SelectedIndex = Indice
                    End If
                End If
            End If
        End With

        ' Runs even if the picker was cancelled, so the list is resized and keeps focus in every
        ' case.
        RedimListView(LVConsultas)
        If LVConsultas.SelectedItems.Count <> 0 Then
            LVConsultas.SelectedItems(0).Selected = True
            LVConsultas.SelectedItems(0).Focused = True
            LVConsultas.SelectedItems(0).EnsureVisible()
        End If
        LVConsultas.Select() : LVConsultas.Focus()
    End Sub

    ''' <summary>
    ''' Copies every ReqEncItem line of this order into ReqEncItemConsul for one supplier. Only
    ''' lines with CodTipReg "M" or "O" (any case) are copied. "M" lines carry article, quantity,
    ''' cost and value fields, while "O" lines carry the service item and description. Fields that
    ''' do not apply to the line's type are written as "".
    ''' </summary>
    Public Sub IncluirConsultaFornecedor(CodFornecedor As String)

        Dim Sql As String

        Const Tabela As String = "ReqEncItemConsul"
        ' The VAT rate is read once and treated as a percentage, so 23 means 23%.
        Dim TaxaIvaAplicada As Double = Propriedades.TaxaIVA
        Dim CstArtigo As Double
        ' The 28-element array is reused for every line. Each element is reassigned on each pass,
        ' so no value carries over from the previous line.
        Dim Campos(27) As Param


        '***************** Leitura dos artigos *****************
        Sql = "SELECT ReqEncItem.CodTipReg, ReqEncItem.ItmEncArt, ReqEncItem.CodArtigo, ReqEncItem.QtdArtEnc, MestreArtigos.CstMedArt, ReqEncItem.ItmEncSrv, ReqEncItem.DscAptReg, ReqEncItem.FlgArmaze, " &
              "ReqEncItem.CodArmaze, ReqEncItem.CodOrdClb, ReqEncItem.CodObjeto, ReqEncItem.CodSistem, ReqEncItem.FlgTipEnt, ReqEncItem.CodCenCst, ReqEncItem.CodCliNte, ReqEncItem.CodConta_, ReqEncItem.FlgReqCmp, ReqEncItem.ObsRqcItm " &
              "FROM (ReqEncItem LEFT JOIN MestreArtigos ON ReqEncItem.CodArtigo = MestreArtigos.CodArtigo) WHERE ReqEncItem.UltRqcEnc = " & CodIntEncomenda
        ' The LEFT JOIN brings in MestreArtigos.CstMedArt as an average-cost fallback. Lines with
        ' no matching article still come back, with that column null.
        Using Dados As DataSet = BDSelect(Sql)
            If Dados.Tables.Count <> 0 Then
                ' An exception stops the loop and shows the message in the Erro dialog. Lines
                ' inserted before it stay in the table.
                Try
                    For Each RowEnc As DataRow In Dados.Tables(0).Rows
                        If Not RowEnc.IsNull("CodTipReg") AndAlso (RowEnc("CodTipReg").ToString.ToUpper = "M" Or RowEnc("CodTipReg").ToString.ToUpper = "O") Then
                            Campos(0).Campo = "UltRqcEnc"
                            Campos(0).Tipo = DbType.Double
                            Campos(0).Valor = CodIntEncomenda
                            Campos(1).Campo = "CodForNcd"
                            Campos(1).Tipo = DbType.String
                            Campos(1).Valor = CodFornecedor
                            Campos(2).Campo = "CodTipReg"
                            Campos(2).Tipo = DbType.String
                            Campos(2).Valor = RowEnc("CodTipReg").ToString.ToUpper()
                            Campos(3).Campo = "ItmEncArt"
                            Campos(3).Tipo = DbType.Double
                            If RowEnc("CodTipReg").ToString.ToUpper() = "M" AndAlso Not RowEnc.IsNull("ItmEncArt") Then
                                Campos(3).Valor = CInt(RowEnc("ItmEncArt"))
                            Else
                                Campos(3).Valor = ""
                            End If
                            Campos(4).Campo = "CodArtigo"
                            Campos(4).Tipo = DbType.String
                            If RowEnc("CodTipReg").ToString.ToUpper() = "M" AndAlso Not RowEnc.IsNull("CodArtigo") Then
                                Campos(4).Valor = RowEnc("CodArtigo")
                            Else
                                Campos(4).Valor = ""
                            End If
                            Campos(5).Campo = "QtdArtEnc"
                            Campos(5).Tipo = DbType.Double
                            If RowEnc("CodTipReg").ToString.ToUpper() = "M" AndAlso Not RowEnc.IsNull("QtdArtEnc") Then
                                Campos(5).Valor = CDbl(RowEnc("QtdArtEnc"))
                            Else
                                Campos(5).Valor = ""
                            End If
                            Campos(6).Campo = "CstArtEnc"
                            Campos(6).Tipo = DbType.Double
                            ' Double.MinValue marks "no cost found". When CalcularCustoArtigo also
                            ' returns it, the article's average cost is used, or 0 when that is
                            ' null.
                            CstArtigo = Double.MinValue
                            If RowEnc("CodTipReg").ToString.ToUpper() = "M" AndAlso Not RowEnc.IsNull("CodArtigo") Then
                                CstArtigo = Encomendas.CalcularCustoArtigo(RowEnc("CodArtigo"), CodFornecedor)
                                If CstArtigo = Double.MinValue Then CstArtigo = If(Not RowEnc.IsNull("CstMedArt"), RowEnc("CstMedArt"), 0)
                                Campos(6).Valor = CstArtigo
                            Else
                                Campos(6).Valor = ""
                            End If
                            Campos(7).Campo = "ItmEncSrv"
                            Campos(7).Tipo = DbType.Double
                            If RowEnc("CodTipReg").ToString.ToUpper() = "O" AndAlso Not RowEnc.IsNull("ItmEncSrv") Then
                                Campos(7).Valor = CInt(RowEnc("ItmEncSrv"))
                            Else
                                Campos(7).Valor = ""
                            End If
                            Campos(8).Campo = "DscAptReg"
                            Campos(8).Tipo = DbType.String
                            If RowEnc("CodTipReg").ToString.ToUpper() = "O" AndAlso Not RowEnc.IsNull("DscAptReg") Then
                                Campos(8).Valor = RowEnc("DscAptReg")
                            Else
                                Campos(8).Valor = ""
                            End If
                            Campos(9).Campo = "SubVlrEnc"
                            Campos(9).Tipo = DbType.Double
                            ' Example: quantity 10, cost 2.5 and VAT 23 give SubVlrEnc 25,
                            ' DesVlrEnc 0, TotVlrEnc 25, IvaVlrEnc 25 × 0.23 = 5.75 and VliVlrEnc
                            ' 25 × 1.23 = 30.75.
                            If RowEnc("CodTipReg").ToString.ToUpper() = "M" AndAlso Not RowEnc.IsNull("QtdArtEnc") Then
                                Campos(9).Valor = CDbl(RowEnc("QtdArtEnc")) * CstArtigo
                            Else
                                Campos(9).Valor = ""
                            End If
                            Campos(10).Campo = "DesVlrEnc"
                            Campos(10).Tipo = DbType.Double
                            If RowEnc("CodTipReg").ToString.ToUpper() = "M" AndAlso Not RowEnc.IsNull("QtdArtEnc") Then
                                Campos(10).Valor = 0
                            Else
                                Campos(10).Valor = ""
                            End If
                            Campos(11).Campo = "TotVlrEnc"
                            Campos(11).Tipo = DbType.Double
                            If RowEnc("CodTipReg").ToString.ToUpper() = "M" AndAlso Not RowEnc.IsNull("QtdArtEnc") Then
                                Campos(11).Valor = CDbl(RowEnc("QtdArtEnc")) * CstArtigo
                            Else
                                Campos(11).Valor = ""
                            End If
                            Campos(12).Campo = "CodTaxIva"
                            Campos(12).Tipo = DbType.Double
                            If RowEnc("CodTipReg").ToString.ToUpper() = "M" AndAlso Not RowEnc.IsNull("QtdArtEnc") Then
                                Campos(12).Valor = TaxaIvaAplicada
                            Else
                                Campos(12).Valor = ""
                            End If
                            Campos(13).Campo = "IvaVlrEnc"
                            Campos(13).Tipo = DbType.Double
                            If RowEnc("CodTipReg").ToString.ToUpper() = "M" AndAlso Not RowEnc.IsNull("QtdArtEnc") Then
                                Campos(13).Valor = CDbl(RowEnc("QtdArtEnc")) * CstArtigo * (TaxaIvaAplicada / 100)
                            Else
                                Campos(13).Valor = ""
                            End If
                            Campos(14).Campo = "VliVlrEnc"
                            Campos(14).Tipo = DbType.Double
                            If RowEnc("CodTipReg").ToString.ToUpper() = "M" AndAlso Not RowEnc.IsNull("QtdArtEnc") Then
                                Campos(14).Valor = CDbl(RowEnc("QtdArtEnc")) * CstArtigo * (1 + TaxaIvaAplicada / 100)
                            Else
                                Campos(14).Valor = ""
                            End If
                            ' From here the fields are copied for both line types. A null flag
                            ' becomes False and a null text becomes "".
                            Campos(15).Campo = "FlgArmaze"
                            Campos(15).Tipo = DbType.Boolean
                            With Campos(15)
                                .Valor = If(Not RowEnc.IsNull("FlgArmaze"), RowEnc("FlgArmaze"), False)
                            End With
                            Campos(16).Campo = "CodArmaze"
                            Campos(16).Tipo = DbType.String
                            With Campos(16)
                                .Valor = If(Not RowEnc.IsNull("CodArmaze"), RowEnc("CodArmaze"), "")
                            End With
                            Campos(17).Campo = "CodOrdClb"
                            Campos(17).Tipo = DbType.String
                            With Campos(17)
                                .Valor = If(Not RowEnc.IsNull("CodOrdClb"), RowEnc("CodOrdClb"), "")
                            End With
                            Campos(18).Campo = "CodObjeto"
                            Campos(18).Tipo = DbType.String
                            With Campos(18)
                                .Valor = If(Not RowEnc.IsNull("CodObjeto"), RowEnc("CodObjeto"), "")
                            End With
                            Campos(19).Campo = "CodSistem"
                            Campos(19).Tipo = DbType.String
                            With Campos(19)
                                .Valor = If(Not RowEnc.IsNull("CodSistem"), RowEnc("CodSistem"), "")
                            End With
                            Campos(20).Campo = "FlgTipEnt"
                            Campos(20).Tipo = DbType.String
                            With Campos(20)
                                .Valor = If(Not RowEnc.IsNull("FlgTipEnt"), RowEnc("FlgTipEnt"), "")
                            End With
                            Campos(21).Campo = "CodCenCst"
                            Campos(21).Tipo = DbType.String
                            With Campos(21)
                                .Valor = If(Not RowEnc.IsNull("CodCenCst"), RowEnc("CodCenCst"), "")
                            End With
                            Campos(22).Campo = "CodCliNte"
                            Campos(22).Tipo = DbType.String
                            With Campos(22)
                                .Valor = If(Not RowEnc.IsNull("CodCliNte"), RowEnc("CodCliNte"), "")
                            End With
                            Campos(23).Campo = "CodConta_"
                            Campos(23).Tipo = DbType.String
                            With Campos(23)
                                .Valor = If(Not RowEnc.IsNull("CodConta_"), RowEnc("CodConta_"), "")
                            End With
                            Campos(24).Campo = "FlgReqCmp"
                            Campos(24).Tipo = DbType.Boolean
                            With Campos(24)
                                .Valor = If(Not RowEnc.IsNull("FlgReqCmp"), RowEnc("FlgReqCmp"), False)
                            End With
                            Campos(25).Campo = "ObsRqcItm"
                            Campos(25).Tipo = DbType.String
                            With Campos(25)
                                .Valor = If(Not RowEnc.IsNull("ObsRqcItm"), RowEnc("ObsRqcItm"), "")
                            End With
                            ' Audit fields record the current user's code and the local time of
                            ' the copy.
                            Campos(26).Campo = "CodUpdFun"
                            Campos(26).Tipo = DbType.String
                            Campos(26).Valor = Utilizador.CodFuncionario
                            Campos(27).Campo = "DatUpdFun"
                            Campos(27).Tipo = DbType.DateTime
                            Campos(27).Valor = Now()

                            ' The insert result is not checked, so a failed line does not stop the
                            ' remaining lines.
                            BDInserir(Tabela, Campos)
                        End If
                    Next
                Catch ex As Exception
                    Dim Obj As New Erro With {.Produto = Principal.Produto}
                    Obj.CodErro.Text = ex.Message
                    Obj.ShowDialog()
                End Try
            End If
            Dados.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Opens the cost dialog seeded with the current article and other-item subtotals, copying both
    ''' the Tag and the displayed Text. Only when RegAlterado comes back set is the order total
    ''' recalculated.
    ''' </summary>
    Public Sub IncluirCustoEnc()
        With New RegEncCusto With {.Tag = "IncluirEncCusto",
                                   .CodIntEncomenda = CodIntEncomenda}
            .SubTotArtigos.Tag = TotArtigos.Tag
            .SubTotArtigos.Text = TotArtigos.Text
            .SubTotOutros.Tag = TotOutros.Tag
            .SubTotOutros.Text = TotOutros.Text
            .ShowDialog()
        End With

        If RegAlterado Then
            Aplicar.Enabled = True
            RedimListView(LVCustos)

            CalcularCustoTotal()
            RegAlterado = False
        End If

        LVCustos.Select() : LVCustos.Focus()
    End Sub

    ''' <summary>
    ''' Creates the order header by inserting a ReqEnc row that holds only its status. The status is
    ''' "ENC" when EncParam.PreparacaoAutomatica is set, otherwise "DRF". The new key then comes
    ''' from CalcularCódigoEncomenda.
    ''' </summary>
    Public Function IncluirEncomenda() As Boolean
        Dim Inclusao As Integer
        Const Tabela As String = "ReqEnc"
        Dim Campos(0) As Param

        Campos(0).Campo = "StaRqcEnc" : Campos(0).Tipo = DbType.String
        Campos(0).Valor = If(EncParam.PreparacaoAutomatica, "ENC", "DRF")
        Inclusao = BDInserir(Tabela, Campos)

        If Inclusao Then
            ' EstadoEncomenda.Tag is set to the same status before VerificarEstadoEncomenda runs,
            ' so the state check sees the new order's status.
            CodIntEncomenda = CalcularCódigoEncomenda()
            EstadoEncomenda.Tag = If(EncParam.PreparacaoAutomatica, "ENC", "DRF")
            VerificarEstadoEncomenda()

            ' A key of -1 counts as failure even though the row was inserted. EncAnulada is
            ' cleared only when a valid key was obtained.
            If CodIntEncomenda <> -1 Then
                EncAnulada = False
                IncluirEncomenda = True
            Else
                IncluirEncomenda = False
            End If
        Else
            IncluirEncomenda = False
        End If
    End Function

    ''' <summary>
    ''' Lets the user pick a note, preselecting the selected row's text in the picker. A note whose
    ''' key is not yet listed is numbered, given its text from NotasEnc, inserted into
    ''' ReqEncNotasAdc, and only then added to LVNotasAdc and NotasAdc. Picking a note already
    ''' listed just selects its row.
    ''' </summary>
    Public Sub IncluirNotaAdicional()
        Const Tabela As String = "ReqEncNotasAdc"
        Dim Sql As String = String.Empty
        Dim Item As ListViewItem
        Dim Inclusao As Boolean
        Dim NroNotaAdc As Integer = 1
        Dim Campos(3) As Param
        Dim NotaAdc As NotaAdc

        With SelNotasAdicionais
            If LVNotasAdc.SelectedItems.Count <> 0 Then .Item = LVNotasAdc.SelectedItems(0).SubItems(1).Text
            .Parametrização = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Item = New ListViewItem
                ' Notes are matched by key through the Tag, so the same note cannot be added twice
                ' to one order.
                Item = (From Item1 As ListViewItem In LVNotasAdc.Items Where Item1.Tag = .LVParam.SelectedItems(0).Tag).FirstOrDefault
                If Item Is Nothing Then
                    Cursor = Cursors.WaitCursor
                    ' The next number is the highest existing NroNotaAdc plus 1, or 1 when
                    ' NotasAdc is empty. Example: numbers 1, 2 and 5 give 6, shown as "006".
                    If NotasAdc.Count <> 0 Then NroNotaAdc = (From X As NotaAdc In NotasAdc Select Nro = X.NroNotaAdc).Max + 1
                    Item = New ListViewItem
                    Item.Tag = .LVParam.SelectedItems(0).Tag
                    Item.Text = NroNotaAdc.ToString("000")
                    Item.SubItems.Add(.LVParam.SelectedItems(0).Text)

                    NotaAdc = New NotaAdc
                    NotaAdc.CodIntNotaAdc = .LVParam.SelectedItems(0).Tag
                    NotaAdc.NroNotaAdc = NroNotaAdc
                    Sql = "SELECT TxtNotEnc FROM NotasEnc WHERE UltNotEnc = " & .LVParam.SelectedItems(0).Tag
                    Using Dados As DataSet = BDSelect(Sql)
                        If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                            ' A read error is swallowed, so the note is still inserted, with
                            ' TxtNotaAdc left unset.
                            Try
                                If Not Dados.Tables(0).Rows(0).IsNull("TxtNotEnc") Then
                                    NotaAdc.TxtNotaAdc = Dados.Tables(0).Rows(0)("TxtNotEnc")
                                End If
                            Catch exc As Exception
                            End Try
                        End If
                        Dados.Clear()
                    End Using

                    Campos(0).Campo = "UltRqcEnc" : Campos(0).Tipo = DbType.Double : Campos(0).Valor = CodIntEncomenda
                    Campos(1).Campo = "UltNotEnc" : Campos(1).Tipo = DbType.Double : Campos(1).Valor = NotaAdc.CodIntNotaAdc
                    Campos(2).Campo = "TxtNotEnc" : Campos(2).Tipo = DbType.String : Campos(2).Valor = NotaAdc.TxtNotaAdc
                    Campos(3).Campo = "NroNotEnc" : Campos(3).Tipo = DbType.Double : Campos(3).Valor = NotaAdc.NroNotaAdc
                    Inclusao = BDInserir(Tabela, Campos)

                    If Inclusao Then
                        LVNotasAdc.Items.Add(Item)
                        RedimListView(LVNotasAdc)
                        NotasAdc.Add(NotaAdc)
                        Aplicar.Enabled = True
                    End If
                    ' The wait cursor is restored whether or not the insert succeeded.
                    Cursor = Cursors.Default
                End If
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the other-item dialog for this order. When a CBConsultasOutros entry is selected, its
    ''' index picks the supplier code from Fornecedores. This relies on both being kept in the same
    ''' sorted order.
    ''' </summary>
    Public Sub IncluirOutroEnc()

        With New RegEncOutro With {.Tag = "IncluirEncOutro",
                                   .CodIntEncomenda = CodIntEncomenda}
            If CBConsultasOutros.SelectedIndex <> -1 Then
                .Fornecedor.Tag = Fornecedores(CBConsultasOutros.SelectedIndex)
                .Fornecedor.Text = CBConsultasOutros.Text
            End If
            ' The description is built step by step, each part added only when the one before it
            ' is non-blank. Example: type "OB", structure "12" and description "Paint" give "OB-12
            ' - Paint".
            If CodTipoEncomenda.Text.Trim <> "" Then
                .DscEncomenda = CodTipoEncomenda.Text
                If CodEstrutura.Text.Trim <> "" Then
                    .DscEncomenda += "-" & CodEstrutura.Text
                    If DscEncomenda.Text.Trim <> "" Then
                        .DscEncomenda += " - " & DscEncomenda.Text
                    End If
                End If
            End If
            .ShowDialog()
        End With

        ' Only the other-items cost is recalculated here, and RegAlterado is reset afterwards.
        If RegAlterado Then
            Aplicar.Enabled = True
            RedimListView(LVOutrosEnc)

            CalcularCustoOutrosEnc()
            RegAlterado = False
        End If

        LVOutrosEnc.Select() : LVOutrosEnc.Focus()
    End Sub

    ''' <summary>
    ''' Requires a selected LVOutrosEnc row. Rows with image index 2, and rows drawn in gray, are
    ''' refused with a message; the gray case uses the same message as the access refusal in
    ''' IncluirArtigoRec. Otherwise the row text becomes CodEncOutro for the receipt dialog.
    ''' </summary>
    Public Sub IncluirOutroRec()

        With New RegEncOutroRec
            If LVOutrosEnc.SelectedItems.Count <> 0 Then
                If LVOutrosEnc.SelectedItems(0).ImageIndex = 2 Then
                    MsgBox(LoadString("F2998"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                ElseIf LVOutrosEnc.SelectedItems(0).ForeColor = Color.Gray Then
                    MsgBox(LoadString("F1114"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Else
                    .Tag = "IncluirRecOutro"
                    .CodEncOutro = LVOutrosEnc.SelectedItems(0).Text
                    .CodIntEncomenda = CodIntEncomenda
                    .CodIntFornecedor = CodIntFornecedor
                    .DscEncomenda = DscEncomenda.Text

                    .ShowDialog()
                    ' The same refresh order as for articles: reload received others, check
                    ' reception, then recompute their cost.
                    If RegAlterado Then
                        Aplicar.Enabled = True
                        RedimListView(LVOutrosRec)

                        ActualizarOutroRec(CodIntEncomenda)
                        VerificarRecepcaoEncomenda()
                        CalcularCustoOutrosRec()
                        RegAlterado = False
                    End If
                End If
                ' Focus moves to the received list after a refusal as well as after the dialog.
                LVOutrosRec.Select() : LVOutrosRec.Focus()
            Else
                ' Reached only when no other item is selected.
                MsgBox(LoadString("F0792"), MsgBoxStyle.Information, LoadString("F0020"))
                LVOutrosEnc.Select() : LVOutrosEnc.Focus()
            End If
        End With
    End Sub

End Class
