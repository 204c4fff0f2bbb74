' Saves an order record with its related data, refreshes whichever list opened the form, prints a
' quote for a chosen supplier, and opens the article-entry dialog for the current order.
' GravarEncomenda validates the form and writes the ReqEnc row keyed by CodIntEncomenda. Only
' after that write succeeds does it call the helper saves and update or append the list row chosen
' by Me.Tag. ImprimirConsultaEnc swaps the order's stored supplier code in the database while the
' print dialog is open, then writes the earlier value back. IncluirArtigoEnc passes a built label
' and supplier to the article dialog and recalculates costs when RegAlterado is set afterwards.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.OleDb
Imports ObsaRen

Partial Public Class RegEncomenda
    Inherits Form

    ''' <summary>
    ''' Returns True only when ValidarDados passes and the ReqEnc update succeeds; otherwise it
    ''' returns False and none of the follow-up saves or list updates run.
    ''' </summary>
    Function GravarEncomenda() As Boolean

        ' Indices 0 to 22 give 23 entries, one per ReqEnc column written below.
        Dim Param(22) As Functions.Param

        If ValidarDados() = True Then

            ' The order code joins the type tag and the number, so a type tag "EC" with number
            ' text "12" gives "EC-12"; the list rows further down rebuild the same string.
            Param(0).Campo = "CodRqcEnc" : Param(0).Tipo = DbType.String : Param(0).Valor = CodTipoEncomenda.Tag & "-" & CodEstrutura.Text
            Param(1).Campo = "CodTipRqc" : Param(1).Tipo = DbType.String : Param(1).Valor = CodTipoEncomenda.Tag
            ' The number is typed in a text box but is sent as a Double, so it must hold numeric
            ' text.
            Param(2).Campo = "NroRqcEnc" : Param(2).Tipo = DbType.Double : Param(2).Valor = CodEstrutura.Text
            Param(3).Campo = "DscRqcEnc" : Param(3).Tipo = DbType.String : Param(3).Valor = DscEncomenda.Text
            Param(4).Campo = "StaRqcEnc" : Param(4).Tipo = DbType.String : Param(4).Valor = EstadoEncomenda.Tag
            ' Priority is stored as the combo's position, not its text, so reordering the combo
            ' items changes the meaning of stored values.
            Param(5).Campo = "PriRqcEnc" : Param(5).Tipo = DbType.Double : Param(5).Valor = CBPrioridade.SelectedIndex
            Param(6).Campo = "CodFunCnr" : Param(6).Tipo = DbType.String : Param(6).Valor = CodResponsavel.Tag

            ' Entry 0 of CBFornecedor is treated as an empty choice, so Fornecedores is read one
            ' position lower: index 3 reads Fornecedores(2). Index 0 or -1 stores an empty string.
            Param(7).Campo = "CodForNcd" : Param(7).Tipo = DbType.String : Param(7).Valor = If(CBFornecedor.SelectedIndex <> -1 And CBFornecedor.SelectedIndex <> 0, Fornecedores(CBFornecedor.SelectedIndex - 1), "")
            Param(8).Campo = "RefForNcd" : Param(8).Tipo = DbType.String : Param(8).Valor = RefFornecedor.Text
            Param(9).Campo = "DatRqcEnc" : Param(9).Tipo = DbType.DateTime : Param(9).Valor = DataEnc.DateValue
            Param(10).Campo = "DatNcdEnc" : Param(10).Tipo = DbType.DateTime : Param(10).Valor = DataEncNcs.DateValue
            Param(11).Campo = "CodLclEnt" : Param(11).Tipo = DbType.String : Param(11).Valor = CodLocalEntrega.Tag
            Param(12).Campo = "CodCndPag" : Param(12).Tipo = DbType.String : Param(12).Valor = CodCondPagamento.Tag
            Param(13).Campo = "CndEspEnc" : Param(13).Tipo = DbType.String : Param(13).Valor = CondEspeciais.Text
            Param(14).Campo = "CodMoeda_" : Param(14).Tipo = DbType.String : Param(14).Valor = CodMoeda.Tag
            Param(15).Campo = "NomEmpres" : Param(15).Tipo = DbType.String : Param(15).Valor = If(EncParam.CodEnc01AgregaValores = True, CBCodEnc01.Text, TBCodEnc01.Text)
            Param(16).Campo = "SitEncome" : Param(16).Tipo = DbType.String : Param(16).Valor = If(EncParam.CodEnc02AgregaValores = True, CBCodEnc02.Text, TBCodEnc02.Text)

            ' The totals come from the Tag values, not from the displayed text.
            Param(17).Campo = "VlrTotArt" : Param(17).Tipo = DbType.Double : Param(17).Valor = TotArtigos.Tag
            Param(18).Campo = "VlrTotSrv" : Param(18).Tipo = DbType.Double : Param(18).Valor = TotOutros.Tag
            Param(19).Campo = "VlrTotCst" : Param(19).Tipo = DbType.Double : Param(19).Valor = TotCustos.Tag
            Param(20).Campo = "VlrTotEnc" : Param(20).Tipo = DbType.Double : Param(20).Valor = Total.Tag
            Param(21).Campo = "ObsRqcEnc" : Param(21).Tipo = DbType.String : Param(21).Valor = Observacoes.Text
            Param(22).Campo = "FlgAnulda" : Param(22).Tipo = DbType.Boolean : Param(22).Valor = EncAnulada

            ' The update is matched on UltRqcEnc = CodIntEncomenda, so the row must already exist.
            ' The helper saves and list updates run only when this call reports success.
            If Funções.BDActualizar("ReqEnc", Param, "UltRqcEnc = " & CodIntEncomenda) Then

                GravarConsultas()
                GravarNotasAdicionais()

                ActualizarEstadosEncomenda()
                ActualizarRegUtilizador()

                ' The combos are reloaded only when they aggregate values and hold text, so a
                ' newly typed value becomes available for later selection.
                If EncParam.CodEnc01AgregaValores = True And CBCodEnc01.Text <> "" Then CarregarCodEncomenda01()
                If EncParam.CodEnc02AgregaValores = True And CBCodEnc02.Text <> "" Then CarregarCodEncomenda02()

                ' Me.Tag tells which caller opened the form; this branch edits the existing row at
                ' index Reg in the main list rather than adding one.
                If Me.Tag = "AbrirEncomenda" Then
                    With Principal.ListView.Items(Reg)
                        .SubItems(1).Text = DscEncomenda.Text.Trim
                        .SubItems(2).Text = CBFornecedor.Text.Trim

                        ' Each status code sets text, tag and image; a code outside these five
                        ' leaves the row's previous status untouched.
                        If EstadoEncomenda.Tag = "DRF" Then
                            .SubItems(3).Tag = "DRF" : .SubItems(3).Text = Funções.LoadString("F5125") : .ImageIndex = 47
                        ElseIf EstadoEncomenda.Tag = "ENC" Then
                            .SubItems(3).Tag = "ENC" : .SubItems(3).Text = Funções.LoadString("F2699") : .ImageIndex = 37
                        ElseIf EstadoEncomenda.Tag = "EMI" Then
                            ' The date test is true when the expected date is before today: a date
                            ' of yesterday plus one day equals today, so image 28 is used, while
                            ' today's date gives tomorrow and image 15.
                            .SubItems(3).Tag = "EMI" : .SubItems(3).Text = Funções.LoadString("F2700") : .ImageIndex = If(CDate(DataEncNcs.DateValue).AddDays(1) <= Now.Date, 28, 15)
                        ElseIf EstadoEncomenda.Tag = "PAR" Then
                            .SubItems(3).Tag = "PAR" : .SubItems(3).Text = Funções.LoadString("F2701") : .ImageIndex = If(CDate(DataEncNcs.DateValue).AddDays(1) <= Now.Date, 28, 40)
                        ElseIf EstadoEncomenda.Tag = "REC" Then
                            .SubItems(3).Tag = "REC" : .SubItems(3).Text = Funções.LoadString("F2702") : .ImageIndex = 42
                        End If

                        .SubItems(4).Text = CDate(DataEncNcs.DateValue).ToString(Propriedades.DateFormat)
                        .SubItems(5).Text = MoedaEnc.Text
                        ' A non-numeric Total.Tag leaves the column blank instead of failing on
                        ' the conversion.
                        .SubItems(6).Text = If(IsNumeric(Total.Tag), CDbl(Total.Tag).ToDecimal, "")
                        ' This runs after the status block, so for a cancelled order image 11 and
                        ' grey text replace the status image.
                        If EncAnulada = True Then .ForeColor = Color.Gray : .ImageIndex = 11 Else .ForeColor = SystemColors.WindowText
                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With

                    'Se tiver valores em encomenda por observar
                    Main.ActualizarEncomenda(CodIntEncomenda)
                End If

                ' The purchase-request list uses its own image indices and column layout: the
                ' description is joined into the item text and observations fill column 5.
                If Me.Tag = "AbrirEncomendaPedCompra" Then
                    With RegPedidoCmp.LVEnc.Items(Reg)
                        .Text = CodTipoEncomenda.Tag & "-" & CodEstrutura.Text & " - " & DscEncomenda.Text.Trim
                        .SubItems(1).Text = CBFornecedor.Text.Trim
                        If EstadoEncomenda.Tag = "DRF" Then
                            .SubItems(2).Text = Funções.LoadString("F5125") : .ImageIndex = 11
                        ElseIf EstadoEncomenda.Tag = "ENC" Then
                            .SubItems(2).Text = Funções.LoadString("F2699") : .ImageIndex = 10
                        ElseIf EstadoEncomenda.Tag = "EMI" Then
                            .SubItems(2).Text = Funções.LoadString("F2700") : .ImageIndex = If(CDate(DataEncNcs.DateValue).AddDays(1) <= Now.Date, 6, 5)
                        ElseIf EstadoEncomenda.Tag = "PAR" Then
                            .SubItems(2).Text = Funções.LoadString("F2701") : .ImageIndex = If(CDate(DataEncNcs.DateValue).AddDays(1) <= Now.Date, 6, 8)
                        ElseIf EstadoEncomenda.Tag = "REC" Then
                            .SubItems(2).Text = Funções.LoadString("F2702") : .ImageIndex = 7
                        End If
                        .SubItems(3).Text = CDate(DataEncNcs.DateValue).ToString(Propriedades.DateFormat)
                        .SubItems(4).Text = If(IsNumeric(Total.Tag), CDbl(Total.Tag).ToDecimal, "")
                        .SubItems(5).Text = Observacoes.Text.Trim
                        If EncAnulada = True Then .ForeColor = Color.Gray : .ImageIndex = 9 Else .ForeColor = SystemColors.WindowText
                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With

                    'Se tiver valores em encomenda por observar
                    Main.ActualizarEncomenda(CodIntEncomenda)

                    ' Setting RegAlterado on RegPedidoCmp signals to that form that its data
                    ' changed.
                    RegPedidoCmp.RegAlterado = True
                End If

                ' These two tags have no list row here to edit, so only the order refresh and the
                ' change flag are applied.
                If Me.Tag = "AbrirEncomendaPedCompraArtigo" Then
                    'Se tiver valores em encomenda por observar
                    Main.ActualizarEncomenda(CodIntEncomenda)

                    PedidosCmp.RegAlterado = True
                End If

                If Me.Tag = "AbrirEncomendaPedCompraOutro" Then
                    'Se tiver valores em encomenda por observar
                    Main.ActualizarEncomenda(CodIntEncomenda)

                    PedidosCmp.RegAlterado = True
                End If


                ' New rows are appended. SubItems(3) can be tagged right after the status Add
                ' because the item text, description and supplier already fill positions 0 to 2.
                If Me.Tag = "IncluirEncomenda" Or Me.Tag = "RepetirEncomenda" Then
                    With Principal.ListView
                        Dim Reg As New ListViewItem With {.Tag = CodIntEncomenda, .Text = CodTipoEncomenda.Tag & "-" & CodEstrutura.Text}
                        Reg.SubItems.Add(DscEncomenda.Text.Trim)
                        Reg.SubItems.Add(CBFornecedor.Text.Trim)
                        If EstadoEncomenda.Tag = "DRF" Then
                            Reg.SubItems.Add(Funções.LoadString("F5125")) : Reg.SubItems(3).Tag = "DRF" : Reg.ImageIndex = 47
                        ElseIf EstadoEncomenda.Tag = "ENC" Then
                            Reg.SubItems.Add(Funções.LoadString("F2699")) : Reg.SubItems(3).Tag = "ENC" : Reg.ImageIndex = 37
                        ElseIf EstadoEncomenda.Tag = "EMI" Then
                            Reg.SubItems.Add(Funções.LoadString("F2700")) : Reg.SubItems(3).Tag = "EMI" : Reg.ImageIndex = If(CDate(DataEncNcs.DateValue).AddDays(1) <= Now.Date, 28, 15)
                        ElseIf EstadoEncomenda.Tag = "PAR" Then
                            Reg.SubItems.Add(Funções.LoadString("F2701")) : Reg.SubItems(3).Tag = "PAR" : Reg.ImageIndex = If(CDate(DataEncNcs.DateValue).AddDays(1) <= Now.Date, 28, 40)
                        ElseIf EstadoEncomenda.Tag = "REC" Then
                            Reg.SubItems.Add(Funções.LoadString("F2702")) : Reg.SubItems(3).Tag = "REC" : Reg.ImageIndex = 42
                        End If

                        Reg.SubItems.Add(CDate(DataEncNcs.DateValue).ToString(Propriedades.DateFormat))
                        Reg.SubItems.Add(MoedaEnc.Text)
                        Reg.SubItems.Add(If(IsNumeric(Total.Tag), CDbl(Total.Tag).ToDecimal, ""))
                        If EncAnulada = True Then Reg.ForeColor = Color.Gray : Reg.ImageIndex = 11 Else Reg.ForeColor = SystemColors.WindowText
                        ' The item returned by Items.Add is kept so it can be selected and
                        ' scrolled into view.
                        Reg = .Items.Add(Reg)
                        If Reg IsNot Nothing Then Reg.Selected = True : Reg.Focused = True : Reg.EnsureVisible()
                    End With

                    ' Builds a Crystal Reports selection formula for the orders added while the
                    ' main form is open. The first order starts with AND and later ones append OR,
                    ' so keys 5 then 9 give "AND {ReqEnc.UltRqcEnc} = 5 OR {ReqEnc.UltRqcEnc} =
                    ' 9". FEncomenda gains one text line per order.
                    If Principal.CondImpEncomenda = "" Then
                        Principal.CondImpEncomenda = "AND {ReqEnc.UltRqcEnc} = " & CodIntEncomenda
                        Principal.FEncomendaParam.Add("F2746") : Principal.FEncomendaValor.Add(CodTipoEncomenda.Tag & "-" & CodEstrutura.Text)
                        Principal.FEncomenda = Funções.LoadString("F2746") & " " & CodTipoEncomenda.Tag & "-" & CodEstrutura.Text
                    Else
                        Principal.CondImpEncomenda = Principal.CondImpEncomenda & " OR {ReqEnc.UltRqcEnc} = " & CodIntEncomenda
                        Principal.FEncomendaParam.Add("F2746") : Principal.FEncomendaValor.Add(CodTipoEncomenda.Tag & "-" & CodEstrutura.Text)
                        Principal.FEncomenda = Principal.FEncomenda & Environment.NewLine & Funções.LoadString("F2746") & " " & CodTipoEncomenda.Tag & "-" & CodEstrutura.Text
                    End If
                End If

                If Me.Tag = "IncluirEncomendaPedCompra" Then
                    With RegPedidoCmp.LVEnc
                        Dim Reg As New ListViewItem With {.Tag = CodIntEncomenda, .Text = CodTipoEncomenda.Tag & "-" & CodEstrutura.Text & " - " & DscEncomenda.Text.Trim}
                        Reg.SubItems.Add(CBFornecedor.Text.Trim)
                        If EstadoEncomenda.Tag = "DRF" Then
                            Reg.SubItems.Add(Funções.LoadString("F5125")) : Reg.ImageIndex = 11
                        ElseIf EstadoEncomenda.Tag = "ENC" Then
                            Reg.SubItems.Add(Funções.LoadString("F2699")) : Reg.ImageIndex = 10
                        ElseIf EstadoEncomenda.Tag = "EMI" Then
                            Reg.SubItems.Add(Funções.LoadString("F2700")) : Reg.ImageIndex = If(CDate(DataEncNcs.DateValue).AddDays(1) <= Now.Date, 6, 5)
                        ElseIf EstadoEncomenda.Tag = "PAR" Then
                            Reg.SubItems.Add(Funções.LoadString("F2701")) : Reg.ImageIndex = If(CDate(DataEncNcs.DateValue).AddDays(1) <= Now.Date, 6, 8)
                        ElseIf EstadoEncomenda.Tag = "REC" Then
                            Reg.SubItems.Add(Funções.LoadString("F2702")) : Reg.ImageIndex = 7
                        End If
                        Reg.SubItems.Add(CDate(DataEncNcs.DateValue).ToString(Propriedades.DateFormat))
                        Reg.SubItems.Add(If(IsNumeric(Total.Tag), CDbl(Total.Tag).ToDecimal, ""))
                        Reg.SubItems.Add(Observacoes.Text.Trim)
                        If EncAnulada = True Then Reg.ForeColor = Color.Gray : Reg.ImageIndex = 9 Else Reg.ForeColor = SystemColors.WindowText
                        Reg = .Items.Add(Reg)
                        If Reg IsNot Nothing Then Reg.Selected = True : Reg.Focused = True : Reg.EnsureVisible()
                    End With
                    RegPedidoCmp.RegAlterado = True
                End If

                If Me.Tag = "IncluirEncomendaPedCompraArtigo" Then
                    PedidosCmp.RegAlterado = True
                End If
                If Me.Tag = "IncluirEncomendaPedCompraOutro" Then
                    PedidosCmp.RegAlterado = True
                End If

                ' Reached only after the ReqEnc write succeeded, whichever Me.Tag branch ran.
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Compares each note in NotasAdc with its stored row and rewrites text and number only when
    ''' one of them differs. A note with no stored row is not inserted here. Nothing runs when
    ''' LVNotasAdc is empty or no stored notes exist.
    ''' </summary>
    Sub GravarNotasAdicionais()
        Dim StrSql As String
        Dim Param(1) As Functions.Param

        If LVNotasAdc.Items.Count <> 0 Then

            StrSql = "SELECT UltNotEnc, TxtNotEnc, NroNotEnc " &
                     "FROM ReqEncNotasAdc " &
                     "WHERE UltRqcEnc = " & CodIntEncomenda

            Using rs As DataSet = Funções.BDSelect(StrSql)
                If rs.Tables.Count <> 0 Then
                    If rs.Tables(0).Rows.Count <> 0 Then
                        Try
                            For Each Nota As NotaAdc In NotasAdc
                                ' DataTable.Select finds the stored row by the note's internal key
                                ' without another database query.
                                Dim Row() As DataRow = rs.Tables(0).Select("UltNotEnc = " & Nota.CodIntNotaAdc)
                                If Row.Length <> 0 Then
                                    ' A stored null in either column never counts as a difference
                                    ' for that column, so a note whose stored text and number are
                                    ' both null is never rewritten.
                                    If (Not Row(0).IsNull("TxtNotEnc") AndAlso Row(0)("TxtNotEnc") <> Nota.TxtNotaAdc) OrElse (Not Row(0).IsNull("NroNotEnc") AndAlso Row(0)("NroNotEnc") <> Nota.NroNotaAdc) Then

                                        Param(0).Campo = "TxtNotEnc" : Param(0).Tipo = DbType.String : Param(0).Valor = Nota.TxtNotaAdc
                                        Param(1).Campo = "NroNotEnc" : Param(1).Tipo = DbType.Double : Param(1).Valor = Nota.NroNotaAdc

                                        ' The filter uses both the order key and the note key, so
                                        ' the update touches only this note's row.
                                        Funções.BDActualizar("ReqEncNotasAdc", Param, "UltRqcEnc = " & CodIntEncomenda & " AND UltNotEnc = " & Nota.CodIntNotaAdc)
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                End If
                ' The DataSet is cleared before Using disposes it.
                rs.Clear()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Only runs when a consultation row is selected; otherwise it shows a message and changes
    ''' nothing in the database.
    ''' </summary>
    Sub ImprimirConsultaEnc()
        Dim CodFornecedor As String = String.Empty
        Dim StrSql As String = String.Empty

        Dim Falta As New Imprimir
        Dim Param(0) As Functions.Param

        If LVConsultas.SelectedItems.Count <> 0 Then

            ' Reads the current supplier first so it can be written back after printing.
            StrSql = "SELECT CodForNcd FROM ReqEnc WHERE UltRqcEnc = " & CodIntEncomenda
            Using rs As DataSet = Funções.BDSelect(StrSql)
                If rs.Tables.Count <> 0 Then
                    Try
                        ' A null value leaves the code empty, and any error reading the row also
                        ' leaves it empty.
                        CodFornecedor = If(Not rs.Tables(0).Rows(0).IsNull("CodForNcd"), rs.Tables(0).Rows(0)("CodForNcd"), "")
                    Catch ex As Exception
                    End Try
                End If
                rs.Clear()
            End Using

            ' The selected consultation's Tag is written as the order's supplier, so the report,
            ' filtered by this order's key, reads that supplier while the dialog is open.
            Param(0).Campo = "CodForNcd" : Param(0).Tipo = DbType.String : Param(0).Valor = LVConsultas.SelectedItems(0).Tag
            Funções.BDActualizar("ReqEnc", Param, "UltRqcEnc = " & CodIntEncomenda)

            Falta.Tag = "EncConsulta"
            Falta.Condição = "AND {ReqEnc.UltRqcEnc} = " & CodIntEncomenda
            ' ShowDialog blocks until the print dialog closes, so the restore below runs only
            ' after printing.
            Falta.ShowDialog()
            Param(0).Campo = "CodForNcd" : Param(0).Tipo = DbType.String : Param(0).Valor = CodFornecedor
            Funções.BDActualizar("ReqEnc", Param, "UltRqcEnc = " & CodIntEncomenda)
        Else
            MsgBox(Funções.LoadString("F0398"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        ' Falta is created before the selection check, so it is disposed in both branches.
        Falta.Dispose()

        LVConsultas.Select()
        LVConsultas.Focus()
    End Sub

    ''' <summary>
    ''' Opens the article-entry dialog for this order and refreshes the article list only when
    ''' RegAlterado is set once the dialog closes.
    ''' </summary>
    Sub IncluirArtigoEnc()
        Dim RegIncluir As New RegEncArt With {
            .Tag = "IncluirEncArtigo",
            .CodIntEncomenda = CodIntEncomenda
        }

        'Agrupa os valores da Encomenda para enviar para os registos
        If Not String.IsNullOrEmpty(CodTipoEncomenda.Text) Then
            ' The label is built in steps, each only when the previous part exists: "EC", number
            ' "12" and description "Desc" give "EC-12 - Desc", and an empty number stops at "EC".
            RegIncluir.DscEncomenda = CodTipoEncomenda.Text.Trim
            If Not String.IsNullOrEmpty(CodEstrutura.Text) Then
                RegIncluir.DscEncomenda = RegIncluir.DscEncomenda & "-" & CodEstrutura.Text.Trim
                If Not String.IsNullOrEmpty(DscEncomenda.Text) Then
                    RegIncluir.DscEncomenda = RegIncluir.DscEncomenda & " - " & DscEncomenda.Text.Trim
                End If
            End If
        End If

        If Not CBConsultaArt.SelectedIndex = -1 Then
            RegIncluir.Fornecedor.Tag = Fornecedores(CBConsultaArt.SelectedIndex)
            RegIncluir.Fornecedor.Text = CBConsultaArt.Text
        End If

        RegIncluir.ShowDialog()
        RegIncluir = Nothing
        ' When the flag is set, Aplicar is enabled, the columns are resized and the costs are
        ' recalculated. The flag is then reset so a later call starts from False.
        If RegAlterado Then
            Aplicar.Enabled = True
            Funções.RedimListView(LVArtigosEnc)
            CalcularCustoArtigosEnc()
            RegAlterado = False
        End If

        ' Focus returns to the article list after the dialog closes, whether or not anything
        ' changed.
        LVArtigosEnc.Select()
        LVArtigosEnc.Focus()
    End Sub
End Class
