' Supports the purchase order registration form with two actions on order lines. RemessaFinal
' closes the selected article line: it reads the line's flag and quantities from ReqEncItemConsul,
' refuses lines that are already closed or fully received, asks for confirmation, then writes the
' flag with the user and time. RepetirEnc copies every article ('M') and other ('O') line of
' another order into the current order (CodIntEncomenda), first into ReqEncItem and then into
' ReqEncItemConsul. It also rebuilds both list views from the copied ReqEncItem rows. Both methods
' use the Funções database helpers and the LVArtigosEnc selection, whose Text holds the line
' number and Tag the article code.
Imports ObsaRen

Partial Public Class RegEncomenda
    Inherits Form

#Region "Membros"

#End Region

#Region "Rotinas e Funções Privadas"

    ''' <summary>
    ''' Método que coloca o estado do artigo da encomenda a Fim
    ''' </summary>
    Public Sub RemessaFinal()

        Dim Comando As String = String.Empty
        ' Three entries (indices 0 to 2), one per column the update writes: the end flag, the user
        ' code and the timestamp.
        Dim ListParam(2) As Functions.Param
        ' Both quantities start at zero, so a missing or unreadable row ends in the "already
        ' complete" branch below.
        Dim QtdEnc As Double = 0.00
        Dim QtdRec As Double = 0.00


        ' Nothing can be closed without a selected line, so only an information message is shown.
        If LVArtigosEnc.SelectedItems.Count = 0 Then
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        Else
            Dim IsFimArt As Boolean = False
            ' Finds the single line by order, supplier, type 'M', line number (the item Text,
            ' converted with CInt) and article code (the item Tag). These are the same keys the
            ' update below uses.
            Comando = "SELECT FlgArtFim, QtdArtEnc, QtdArtRec FROM ReqEncItemConsul WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & Funções.FixString(CodIntFornecedor) & "' AND CodTipReg = 'M' AND ItmEncArt = " & CInt(LVArtigosEnc.SelectedItems(0).Text) & " AND CodArtigo = '" & Funções.FixString(LVArtigosEnc.SelectedItems(0).Tag) & "'"
            Using DsArtigo As DataSet = Funções.BDSelect(Comando)
                ' When no row matches, IsFimArt stays False and both quantities stay 0. Because 0
                ' >= 0, the user then gets the warning and nothing is written.
                If DsArtigo.Tables.Count <> 0 AndAlso DsArtigo.Tables(0).Rows.Count <> 0 Then
                    ' A conversion error is caught and dropped. Values assigned before it keep
                    ' their read values, and the rest keep their defaults.
                    Try

                        With DsArtigo.Tables(0).Rows(0)
                            ' Null columns fall back to False or 0, so a line with no received
                            ' quantity counts as 0 received.
                            IsFimArt = If(Not .IsNull("FlgArtFim"), CBool(.Item("FlgArtFim")), False)
                            QtdEnc = If(Not .IsNull("QtdArtEnc"), CDbl(.Item("QtdArtEnc")), 0)
                            QtdRec = If(Not .IsNull("QtdArtRec"), CDbl(.Item("QtdArtRec")), 0)
                        End With
                    Catch ex As Exception

                    End Try
                End If
                ' Empties the DataSet before the Using block disposes it.
                DsArtigo.Clear()
            End Using

            If IsFimArt Then
                ' An already closed line cannot be closed again.
                MsgBox(Funções.LoadString("F2812"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            ElseIf QtdRec >= QtdEnc Then
                ' A fully received line needs no closing. For example, QtdEnc 10 and QtdRec 10
                ' lands here, while QtdRec 6 goes on to the confirmation.
                MsgBox(Funções.LoadString("F2812"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            ElseIf MsgBox(Funções.LoadString("F2813") & Environment.NewLine & Environment.NewLine & LVArtigosEnc.SelectedItems(0).SubItems(1).Text & " ?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                ' Sets the end flag to True. The next two entries stamp who made the change and
                ' when.
                ListParam(0).Campo = "FlgArtFim"
                ListParam(0).Tipo = DbType.Boolean
                ListParam(0).Valor = True

                ListParam(1).Campo = "CodUpdFun"
                ListParam(1).Tipo = DbType.String
                ListParam(1).Valor = Utilizador.CodFuncionario

                ListParam(2).Campo = "DatUpdFun"
                ListParam(2).Tipo = DbType.DateTime
                ListParam(2).Valor = Now
                ' Only the WHERE condition is built here. It repeats the SELECT keys so exactly
                ' the line checked above is updated.
                Comando = "UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & Funções.FixString(CodIntFornecedor) & "' AND CodTipReg = 'M' AND ItmEncArt = " & CInt(LVArtigosEnc.SelectedItems(0).Text) & " AND CodArtigo = '" & Funções.FixString(LVArtigosEnc.SelectedItems(0).Tag) & "'"
                ' The list view and form only change when the database update reports success.
                If Funções.BDActualizar("ReqEncItemConsul", ListParam, Comando) Then
                    ' Gray text and image 2 mark the line as closed in the list without reloading
                    ' it.
                    LVArtigosEnc.SelectedItems(0).ForeColor = Color.Gray
                    LVArtigosEnc.SelectedItems(0).ImageIndex = 2
                    ' Closing a line can change the order's overall reception state, so it is
                    ' re-evaluated. Aplicar is then enabled so the change can be applied.
                    VerificarRecepcaoEncomenda()
                    Aplicar.Enabled = True
                End If
            End If
        End If

        ' Runs on every path, including the warnings and a No answer, so keyboard focus returns to
        ' the article list.
        LVArtigosEnc.Select()
        LVArtigosEnc.Focus()
    End Sub
    ''' <summary>
    ''' Copies the lines of order CodEncomenda into the current order CodIntEncomenda, rebuilding
    ''' both list views from the copied ReqEncItem rows. The view's rows are copied in a second pass
    ''' that has no effect on the lists.
    ''' </summary>
    Public Sub RepetirEnc(CodEncomenda As Integer)

        Dim Comando As String
        Dim Texto As String

        Dim ListViewItems As New List(Of ListViewItem)
        Dim ListViewItems2 As New List(Of ListViewItem)

        ' Both lists and their subtotals are reset first, so the view shows only the copied lines.
        ' BeginUpdate suspends repainting until the matching EndUpdate calls at the end.
        LVArtigosEnc.Items.Clear()
        LVArtigosEnc.BeginUpdate()

        SubTotEncArtigo.Tag = ""
        SubTotEncArtigo.Text = ""

        LVOutrosEnc.Items.Clear()
        LVOutrosEnc.BeginUpdate()

        SubTotEncOutros.Tag = ""
        SubTotEncOutros.Text = ""

        '*** Carregar Artigos, Serviços e Outros ***'

        Comando = "SELECT ReqEncItem.CodTipReg, ReqEncItem.ItmEncArt, ReqEncItem.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", MestreArtigos.UndArtigo, ReqEncItem.QtdArtEnc, ReqEncItem.ItmEncSrv, ReqEncItem.DscAptReg, ReqEncItem.FlgArmaze, ReqEncItem.CodArmaze, ReqEncItem.CodOrdClb, ReqEncItem.CodObjeto, ReqEncItem.CodSistem, ReqEncItem.FlgTipEnt, ReqEncItem.CodCenCst, ReqEncItem.CodCliNte, ReqEncItem.CodConta_, ReqEncItem.ObsRqcItm " & _
                  " FROM (ReqEncItem LEFT JOIN MestreArtigos ON ReqEncItem.CodArtigo = MestreArtigos.CodArtigo)" & _
                  " WHERE ReqEncItem.UltRqcEnc = " & CodEncomenda & " AND ReqEncItem.CodTipReg IN ('M', 'O') ORDER BY ReqEncItem.CodTipReg, ReqEncItem.ItmEncArt, ReqEncItem.ItmEncSrv"
        ' Reads the source lines with their article master data. Sorting by type then item numbers
        ' puts 'M' rows before 'O' rows, in line order.
        Using DsArtigos As DataSet = Funções.BDSelect(Comando)
            If DsArtigos.Tables.Count <> 0 Then
                Try
                    For Each DrArtigo As DataRow In DsArtigos.Tables.Item(0).Rows
                        ' Seventeen entries (0 to 16), one per ReqEncItem column copied.
                        Dim ListParam(16) As Functions.Param
                        ListParam(0).Campo = "UltRqcEnc"
                        ListParam(0).Tipo = DbType.Double
                        ' The key is the current order, not CodEncomenda. This is what makes the
                        ' insert a copy into the open order rather than a duplicate of the source.
                        ListParam(0).Valor = CodIntEncomenda

                        ListParam(1).Campo = "CodTipReg"
                        ListParam(1).Tipo = DbType.String
                        ListParam(1).Valor = DrArtigo.Item("CodTipReg")

                        ListParam(2).Campo = "ItmEncArt"
                        ListParam(2).Tipo = DbType.Double
                        ' Null columns are replaced with "" for text and for the numeric item,
                        ' quantity and service columns.
                        ListParam(2).Valor = If(Not DrArtigo.IsNull("ItmEncArt"), DrArtigo.Item("ItmEncArt"), "")

                        ListParam(3).Campo = "CodArtigo"
                        ListParam(3).Tipo = DbType.String
                        ListParam(3).Valor = If(Not DrArtigo.IsNull("CodArtigo"), DrArtigo.Item("CodArtigo"), "")

                        ListParam(4).Campo = "QtdArtEnc"
                        ListParam(4).Tipo = DbType.Double
                        ListParam(4).Valor = If(Not DrArtigo.IsNull("QtdArtEnc"), DrArtigo.Item("QtdArtEnc"), "")

                        ListParam(5).Campo = "ItmEncSrv"
                        ListParam(5).Tipo = DbType.Double
                        ListParam(5).Valor = If(Not DrArtigo.IsNull("ItmEncSrv"), DrArtigo.Item("ItmEncSrv"), "")

                        ListParam(6).Campo = "DscAptReg"
                        ListParam(6).Tipo = DbType.String
                        ListParam(6).Valor = If(Not DrArtigo.IsNull("DscAptReg"), DrArtigo.Item("DscAptReg"), "")

                        ListParam(7).Campo = "FlgArmaze"
                        ListParam(7).Tipo = DbType.Boolean
                        ' A missing storage flag is copied as False.
                        ListParam(7).Valor = If(Not DrArtigo.IsNull("FlgArmaze"), DrArtigo.Item("FlgArmaze"), False)

                        ListParam(8).Campo = "CodArmaze"
                        ListParam(8).Tipo = DbType.String
                        ListParam(8).Valor = If(Not DrArtigo.IsNull("CodArmaze"), DrArtigo.Item("CodArmaze"), "")

                        ListParam(9).Campo = "CodOrdClb"
                        ListParam(9).Tipo = DbType.String
                        ListParam(9).Valor = If(Not DrArtigo.IsNull("CodOrdClb"), DrArtigo.Item("CodOrdClb"), "")

                        ListParam(10).Campo = "CodObjeto"
                        ListParam(10).Tipo = DbType.String
                        ListParam(10).Valor = If(Not DrArtigo.IsNull("CodObjeto"), DrArtigo.Item("CodObjeto"), "")

                        ListParam(11).Campo = "CodSistem"
                        ListParam(11).Tipo = DbType.String
                        ListParam(11).Valor = If(Not DrArtigo.IsNull("CodSistem"), DrArtigo.Item("CodSistem"), "")

                        ListParam(12).Campo = "FlgTipEnt"
                        ListParam(12).Tipo = DbType.String
                        ' A missing FlgTipEnt is copied as "I" rather than empty.
                        ListParam(12).Valor = If(Not DrArtigo.IsNull("FlgTipEnt"), DrArtigo.Item("FlgTipEnt"), "I")

                        ListParam(13).Campo = "CodCenCst"
                        ListParam(13).Tipo = DbType.String
                        ListParam(13).Valor = If(Not DrArtigo.IsNull("CodCenCst"), DrArtigo.Item("CodCenCst"), "")

                        ListParam(14).Campo = "CodCliNte"
                        ListParam(14).Tipo = DbType.String
                        ListParam(14).Valor = If(Not DrArtigo.IsNull("CodCliNte"), DrArtigo.Item("CodCliNte"), "")

                        ListParam(15).Campo = "CodConta_"
                        ListParam(15).Tipo = DbType.String
                        ListParam(15).Valor = If(Not DrArtigo.IsNull("CodConta_"), DrArtigo.Item("CodConta_"), "")

                        ListParam(16).Campo = "ObsRqcItm"
                        ListParam(16).Tipo = DbType.String
                        ListParam(16).Valor = If(Not DrArtigo.IsNull("ObsRqcItm"), DrArtigo.Item("ObsRqcItm"), "")

                        ' If a row cannot be inserted it is skipped entirely, so it never appears
                        ' in either list.
                        If Not Funções.BDInserir("ReqEncItem", ListParam) Then Continue For

                        ' The type code is compared in upper case, so 'm' and 'o' are treated like
                        ' 'M' and 'O'. Any other type is inserted but not listed.
                        If DrArtigo.Item("CodTipReg").ToString.ToUpper = "M" Then
                            '*** LVArtigosEnc ***'
                            Dim lvitem As New ListViewItem With {.Tag = If(Not DrArtigo.IsNull("CodArtigo"), DrArtigo.Item("CodArtigo"), ""), .Text = CInt(If(Not DrArtigo.IsNull("ItmEncArt"), DrArtigo.Item("ItmEncArt"), 0)).ToString("00")}

                            ' The description column stays empty unless the row has a non-empty
                            ' article code.
                            Texto = ""
                            If Not DrArtigo.IsNull("CodArtigo") Then
                                If DrArtigo.Item("CodArtigo") <> "" Then
                                    ' The column shows the article code followed by the
                                    ' description that DscParam builds from the row for the
                                    ' current language.
                                    Texto = DrArtigo.Item("CodArtigo") & DscParam.DscMestreArtigos(DrArtigo, Idioma, True)
                                End If
                            End If
                            ' The columns after the description are the empty column, the
                            ' formatted quantity, another empty column, the unit and four empty
                            ' columns. This gives the same column count RemessaFinal relies on for
                            ' SubItems(1).
                            lvitem.SubItems.Add(Texto)
                            lvitem.SubItems.Add("")
                            ' A null quantity is shown as 0 formatted by FormatarNumero.
                            lvitem.SubItems.Add(Funções.FormatarNumero(CDbl(If(Not DrArtigo.IsNull("QtdArtEnc"), DrArtigo.Item("QtdArtEnc"), 0))))
                            lvitem.SubItems.Add("")
                            lvitem.SubItems.Add(If(Not DrArtigo.IsNull("UndArtigo"), DrArtigo.Item("UndArtigo"), ""))
                            lvitem.SubItems.Add("")
                            lvitem.SubItems.Add("")
                            lvitem.SubItems.Add("")
                            lvitem.SubItems.Add("")
                            ' Image 0 marks an open line. RemessaFinal switches closed lines to
                            ' image 2.
                            lvitem.ImageIndex = 0

                            ' Items are gathered in a list and added in one batch after the loop.
                            ListViewItems.Add(lvitem)
                        ElseIf DrArtigo.Item("CodTipReg").ToString.ToUpper = "O" Then
                            '*** LVOutros ***'
                            Dim lvitem As New ListViewItem With {.Text = CInt(If(Not DrArtigo.IsNull("ItmEncSrv"), DrArtigo.Item("ItmEncSrv"), 0)).ToString("00")}
                            ' For 'O' lines the line number comes from ItmEncSrv, shown with two
                            ' digits, so 3 becomes "03".
                            Texto = ""
                            If Not DrArtigo.IsNull("DscAptReg") Then
                                If DrArtigo.Item("DscAptReg") <> "" Then
                                    Texto = DrArtigo.Item("DscAptReg")
                                    ' Only the first line of a multi-line description is shown.
                                    ' For example, "Transporte" + NewLine + "zona norte" shows
                                    ' "Transporte".
                                    If Texto.Trim.Contains(Environment.NewLine) Then
                                        lvitem.SubItems.Add(Texto.Trim.Substring(0, Texto.Trim.IndexOf(Environment.NewLine)))
                                    Else
                                        lvitem.SubItems.Add(Texto.Trim)
                                    End If
                                End If
                            End If
                            lvitem.SubItems.Add("")
                            lvitem.SubItems.Add("")
                            lvitem.SubItems.Add("")
                            lvitem.SubItems.Add("")
                            lvitem.SubItems.Add("")
                            lvitem.ImageIndex = 0

                            ListViewItems2.Add(lvitem)
                        End If
                    Next
                    ' Added only after the whole loop succeeds. If an exception is raised
                    ' mid-loop, both lists stay empty even though some inserts are already in the
                    ' database.
                    LVArtigosEnc.Items.AddRange(ListViewItems.ToArray)
                    LVOutrosEnc.Items.AddRange(ListViewItems2.ToArray)
                Catch ex As Exception
                    ' Any exception is reported in the Erro dialog with its message, and the
                    ' method carries on to the second copy.
                    Dim F As New Erro() With {.Produto = Produto}
                    F.CodErro.Text = ex.Message
                    F.ShowDialog()
                End Try
            End If
            ' Empties the DataSet before the Using block disposes it.
            DsArtigos.Clear()
        End Using

        ' Second pass: copies the source order's ReqEncItemConsul rows, which also carry the
        ' supplier, cost, value and tax columns that ReqEncItem does not.
        Comando = "SELECT CodTipReg, CodForNcd, ItmEncArt, CodArtigo, QtdArtEnc, CstArtEnc, ItmEncSrv, DscAptReg, SubVlrEnc, DesVlrEnc, TotVlrEnc, CodTaxIva, IvaVlrEnc, VliVlrEnc, FlgArmaze, CodArmaze, CodOrdClb, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte, CodConta_, ObsRqcItm " & _
                  "FROM ReqEncItemConsul WHERE UltRqcEnc = " & CodEncomenda & " AND CodTipReg IN ('M', 'O') ORDER BY CodTipReg, ItmEncArt, ItmEncSrv"

        Using DsArtigos As DataSet = Funções.BDSelect(Comando)
            If DsArtigos.Tables.Count <> 0 Then
                Try
                    For Each DrArtigo As DataRow In DsArtigos.Tables.Item(0).Rows
                        ' Twenty-seven entries (0 to 26): the copied columns plus the user and
                        ' timestamp of the change.
                        Dim ListParam(26) As Functions.Param
                        ListParam(0).Campo = "UltRqcEnc"
                        ListParam(0).Tipo = DbType.Double
                        ' Again keyed to the current order, so the copied rows belong to
                        ' CodIntEncomenda.
                        ListParam(0).Valor = CodIntEncomenda

                        ListParam(1).Campo = "CodForNcd"
                        ListParam(1).Tipo = DbType.String
                        ' The supplier code is copied from each source row, not taken from
                        ' CodIntFornecedor.
                        ListParam(1).Valor = If(Not DrArtigo.IsNull("CodForNcd"), DrArtigo.Item("CodForNcd"), "")

                        ListParam(2).Campo = "CodTipReg"
                        ListParam(2).Tipo = DbType.String
                        ListParam(2).Valor = DrArtigo.Item("CodTipReg")

                        ListParam(3).Campo = "ItmEncArt"
                        ListParam(3).Tipo = DbType.Double
                        ListParam(3).Valor = If(Not DrArtigo.IsNull("ItmEncArt"), DrArtigo.Item("ItmEncArt"), "")

                        ListParam(4).Campo = "CodArtigo"
                        ListParam(4).Tipo = DbType.String
                        ListParam(4).Valor = If(Not DrArtigo.IsNull("CodArtigo"), DrArtigo.Item("CodArtigo"), "")

                        ListParam(5).Campo = "QtdArtEnc"
                        ListParam(5).Tipo = DbType.Double
                        ListParam(5).Valor = If(Not DrArtigo.IsNull("QtdArtEnc"), DrArtigo.Item("QtdArtEnc"), "")

                        ListParam(6).Campo = "CstArtEnc"
                        ListParam(6).Tipo = DbType.Double
                        ListParam(6).Valor = If(Not DrArtigo.IsNull("CstArtEnc"), DrArtigo.Item("CstArtEnc"), "")

                        ListParam(7).Campo = "ItmEncSrv"
                        ListParam(7).Tipo = DbType.Double
                        ListParam(7).Valor = If(Not DrArtigo.IsNull("ItmEncSrv"), DrArtigo.Item("ItmEncSrv"), "")

                        ListParam(8).Campo = "DscAptReg"
                        ListParam(8).Tipo = DbType.String
                        ListParam(8).Valor = If(Not DrArtigo.IsNull("DscAptReg"), DrArtigo.Item("DscAptReg"), "")

                        ListParam(9).Campo = "SubVlrEnc"
                        ListParam(9).Tipo = DbType.Double
                        ' Missing monetary values and the tax code default to 0, unlike the item
                        ' and quantity columns, which default to "".
                        ListParam(9).Valor = If(Not DrArtigo.IsNull("SubVlrEnc"), DrArtigo.Item("SubVlrEnc"), 0)

                        ListParam(10).Campo = "DesVlrEnc"
                        ListParam(10).Tipo = DbType.Double
                        ListParam(10).Valor = If(Not DrArtigo.IsNull("DesVlrEnc"), DrArtigo.Item("DesVlrEnc"), 0)

                        ListParam(11).Campo = "TotVlrEnc"
                        ListParam(11).Tipo = DbType.Double
                        ListParam(11).Valor = If(Not DrArtigo.IsNull("TotVlrEnc"), DrArtigo.Item("TotVlrEnc"), 0)

                        ListParam(12).Campo = "CodTaxIva"
                        ListParam(12).Tipo = DbType.Double
                        ListParam(12).Valor = If(Not DrArtigo.IsNull("CodTaxIva"), DrArtigo.Item("CodTaxIva"), 0)

                        ListParam(13).Campo = "IvaVlrEnc"
                        ListParam(13).Tipo = DbType.Double
                        ListParam(13).Valor = If(Not DrArtigo.IsNull("IvaVlrEnc"), DrArtigo.Item("IvaVlrEnc"), 0)

                        ListParam(14).Campo = "VliVlrEnc"
                        ListParam(14).Tipo = DbType.Double
                        ListParam(14).Valor = If(Not DrArtigo.IsNull("VliVlrEnc"), DrArtigo.Item("VliVlrEnc"), 0)

                        ListParam(15).Campo = "FlgArmaze"
                        ListParam(15).Tipo = DbType.Boolean
                        ListParam(15).Valor = If(Not DrArtigo.IsNull("FlgArmaze"), DrArtigo.Item("FlgArmaze"), False)

                        ListParam(16).Campo = "CodArmaze"
                        ListParam(16).Tipo = DbType.String
                        ListParam(16).Valor = If(Not DrArtigo.IsNull("CodArmaze"), DrArtigo.Item("CodArmaze"), "")

                        ListParam(17).Campo = "CodOrdClb"
                        ListParam(17).Tipo = DbType.String
                        ListParam(17).Valor = If(Not DrArtigo.IsNull("CodOrdClb"), DrArtigo.Item("CodOrdClb"), "")

                        ListParam(18).Campo = "CodObjeto"
                        ListParam(18).Tipo = DbType.String
                        ListParam(18).Valor = If(Not DrArtigo.IsNull("CodObjeto"), DrArtigo.Item("CodObjeto"), "")

                        ListParam(19).Campo = "CodSistem"
                        ListParam(19).Tipo = DbType.String
                        ListParam(19).Valor = If(Not DrArtigo.IsNull("CodSistem"), DrArtigo.Item("CodSistem"), "")

                        ListParam(20).Campo = "FlgTipEnt"
                        ListParam(20).Tipo = DbType.String
                        ListParam(20).Valor = If(Not DrArtigo.IsNull("FlgTipEnt"), DrArtigo.Item("FlgTipEnt"), "I")

                        ListParam(21).Campo = "CodCenCst"
                        ListParam(21).Tipo = DbType.String
                        ListParam(21).Valor = If(Not DrArtigo.IsNull("CodCenCst"), DrArtigo.Item("CodCenCst"), "")

                        ListParam(22).Campo = "CodCliNte"
                        ListParam(22).Tipo = DbType.String
                        ListParam(22).Valor = If(Not DrArtigo.IsNull("CodCliNte"), DrArtigo.Item("CodCliNte"), "")

                        ListParam(23).Campo = "CodConta_"
                        ListParam(23).Tipo = DbType.String
                        ListParam(23).Valor = If(Not DrArtigo.IsNull("CodConta_"), DrArtigo.Item("CodConta_"), "")

                        ListParam(24).Campo = "ObsRqcItm"
                        ListParam(24).Tipo = DbType.String
                        ListParam(24).Valor = If(Not DrArtigo.IsNull("ObsRqcItm"), DrArtigo.Item("ObsRqcItm"), "")

                        ListParam(25).Campo = "CodUpdFun"
                        ListParam(25).Tipo = DbType.String
                        ' Each copied row is stamped with the current user and time rather than
                        ' keeping the source row's audit values.
                        ListParam(25).Valor = Utilizador.CodFuncionario

                        ListParam(26).Campo = "DatUpdFun"
                        ListParam(26).Tipo = DbType.DateTime
                        ListParam(26).Valor = Now
                        ' The insert result is not checked, so a failed row is skipped silently
                        ' and the loop continues.
                        Funções.BDInserir("ReqEncItemConsul", ListParam)
                    Next
                Catch ex As Exception
                    Dim F As New Erro() With {.Produto = Produto}
                    F.CodErro.Text = ex.Message
                    F.ShowDialog()
                End Try
            End If
            DsArtigos.Clear()
        End Using

        ' Column widths are fitted to the new content before repainting resumes. The first item is
        ' then selected, focused and scrolled into view so RemessaFinal has a selection to work
        ' on.
        Funções.RedimListView(LVArtigosEnc)
        If LVArtigosEnc.Items.Count <> 0 Then
            LVArtigosEnc.Items(0).Selected = True
            LVArtigosEnc.Items(0).Focused = True
            LVArtigosEnc.Items(0).EnsureVisible()
        End If
        ' Matches the BeginUpdate at the start, so the article list repaints with all items at
        ' once.
        LVArtigosEnc.EndUpdate()

        Funções.RedimListView(LVOutrosEnc)
        If LVOutrosEnc.Items.Count <> 0 Then
            LVOutrosEnc.Items(0).Selected = True
            LVOutrosEnc.Items(0).Focused = True
            LVOutrosEnc.Items(0).EnsureVisible()
        End If

        ' Matches the second BeginUpdate for the other-items list.
        LVOutrosEnc.EndUpdate()
        ' The temporary item lists are emptied after their contents were handed to the list views.
        ListViewItems.Clear()
        ListViewItems2.Clear()
    End Sub

#End Region

End Class
