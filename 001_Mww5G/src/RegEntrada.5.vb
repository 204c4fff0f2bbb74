' Keeps a warehouse receipt record: its header row in Entradas, its stock lines in Movimentos, and
' the matching row in the parent MovArmazem list. IncluirEntrada reserves a new internal code in
' CodIntEntrada and inserts a bare header row. GravarEntrada later fills that row from the form
' fields. Lines are tied to the receipt through UltEntrda = CodIntEntrada with CodMovMto 'E', so
' CodIntEntrada must be set before lines are added, listed or printed. The form's Tag,
' "AbrirEntrada" or "IncluirEntrada", decides whether the parent list row is edited in place or a
' new one is appended.
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Encomendas
Imports CrystalDecisions.Shared

Partial Public Class RegEntrada
    Inherits Form

    Public Function GravarEntrada() As Boolean

        ' VB sizes arrays by upper bound, so this holds 13 parameters, indexes 0 to 12, one per
        ' header column written below.
        Dim ArrParam(12) As Functions.Param
        Dim Encomenda As New Parametros.Encomenda
        Dim Msg As String = String.Empty

        ' When validation fails nothing is written and the caller gets False.
        If ValidarDados() = False Then GravarEntrada = False : Exit Function

        ArrParam(0).Campo = "CodArmaze"
        ArrParam(0).Tipo = DbType.String
        ArrParam(0).Valor = Armazem.Tag

        ArrParam(1).Campo = "CodEntrda"
        ArrParam(1).Tipo = DbType.String
        ' The receipt code is the trimmed document type and reference joined by a hyphen, e.g.
        ' "FT" and "123" give "FT-123". The same string is rebuilt below as the list row text.
        ArrParam(1).Valor = CodTipoDocumento.Text.Trim + "-" + RefDocumento.Text.Trim

        ArrParam(2).Campo = "CodTipMov"
        ArrParam(2).Tipo = DbType.String
        ArrParam(2).Valor = CodTipoDocumento.Tag

        ArrParam(3).Campo = "DocEntrda"
        ArrParam(3).Tipo = DbType.String
        ArrParam(3).Valor = RefDocumento.Text

        ArrParam(4).Campo = "CodRef01_"
        ArrParam(4).Tipo = DbType.String
        ArrParam(4).Valor = Ref01.Text

        ArrParam(5).Campo = "CodRef02_"
        ArrParam(5).Tipo = DbType.String
        ArrParam(5).Valor = Ref02.Text

        ArrParam(6).Campo = "DatEntrda"
        ArrParam(6).Tipo = DbType.DateTime
        ' Date and time are passed as one concatenated string for a DateTime column, so both parts
        ' must combine into a parsable date.
        ArrParam(6).Valor = Data.DateValue + " " + Hora.Text

        ArrParam(7).Campo = "DscEntrda"
        ArrParam(7).Tipo = DbType.String
        ArrParam(7).Valor = DscDocumento.Text

        ' Actualiza Fornecedor
        ArrParam(8).Campo = "CodForNcd"
        ArrParam(8).Tipo = DbType.String
        ArrParam(8).Valor = CodFornecedor.Tag

        'Actualiza Funcionário responsável pela recepção
        ArrParam(9).Campo = "CodFunCnr"
        ArrParam(9).Tipo = DbType.String
        ArrParam(9).Valor = CodResponsavel.Tag

        ' Actualiza Valor
        ArrParam(10).Campo = "VlrEntrda"
        ArrParam(10).Tipo = DbType.Double
        ArrParam(10).Valor = Valor.Tag

        ' Actualiza Valor do IVA
        ArrParam(11).Campo = "VliEntrda"
        ArrParam(11).Tipo = DbType.Double
        ArrParam(11).Valor = ValorIVA.Tag

        ' Actualiza Valor total
        ArrParam(12).Campo = "IvaEntrda"
        ArrParam(12).Tipo = DbType.Double
        ArrParam(12).Valor = ValorTotal.Tag

        ' The update is keyed on the internal code, so it only touches the row that IncluirEntrada
        ' created, or the one already loaded. The list is refreshed only when the write succeeds.
        If Funções.BDActualizar("Entradas", ArrParam, "UltEntrda = " & CodIntEntrada) = True Then
            If Tag = "AbrirEntrada" Then
                ' Reg is the index of the parent list row being edited. Its columns are rewritten
                ' in the same order the append branch below builds them.
                With MovArmazem.ListView.Items(Reg)
                    .Text = CodTipoDocumento.Text.Trim + "-" + RefDocumento.Text.Trim
                    .SubItems(1).Text = CDate(Data.DateValue + " " + Hora.Text).ToString(Propriedades.DateFormat + " HH:mm")
                    .SubItems(2).Text = If(String.IsNullOrEmpty(RegFornecedor.Texto) = False, RegFornecedor.Texto, "")
                    ' The order column shows a count and a localized word for several orders, e.g.
                    ' "3 " plus text. For exactly one it shows that order's loaded description,
                    ' and for none it is blank.
                    If CodEncomenda.Count > 1 Then
                        .SubItems(3).Text = CodEncomenda.Count & " " & Funções.LoadString("F2658")
                    ElseIf CodEncomenda.Count = 1 Then
                        Encomenda.CodEncomenda = CodEncomenda(0)
                        Parametros.CarregarEncomenda(Encomenda)
                        .SubItems(3).Text = Encomenda.Texto
                    Else
                        .SubItems(3).Text = ""
                    End If
                    .SubItems(4).Text = DscDocumento.Text.Trim
                    .SubItems(5).Text = CDbl(Valor.Tag).ToDecimal()
                    ' A consolidated receipt is drawn grey with image 1, otherwise normal text
                    ' with image 0. LerArtigos uses the same rule for lines.
                    .ForeColor = If(EntradaConsolidada, Color.Gray, SystemColors.ControlText)
                    .ImageIndex = If(EntradaConsolidada, 1, 0)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
            End If
            If Tag = "IncluirEntrada" Then
                ' The new row's Tag carries the internal code, so later list actions can locate
                ' the header row.
                Dim ItemX As New ListViewItem With {
                    .Tag = CodIntEntrada,
                    .Text = CodTipoDocumento.Text.Trim + "-" + RefDocumento.Text.Trim}
                ' Msg collects the code plus any description for the filter text appended below.
                Msg = CodTipoDocumento.Text.Trim + "-" + RefDocumento.Text.Trim
                With ItemX
                    .SubItems.Add(CDate(Data.DateValue + " " + Hora.Text).ToString(Propriedades.DateFormat + " HH:mm"))
                    .SubItems.Add(If(String.IsNullOrEmpty(RegFornecedor.Texto) = False, RegFornecedor.Texto, ""))
                    If CodEncomenda.Count > 1 Then
                        .SubItems.Add(CodEncomenda.Count & " " & Funções.LoadString("F2658"))
                    ElseIf CodEncomenda.Count = 1 Then
                        Encomenda.CodEncomenda = CodEncomenda(0)
                        Parametros.CarregarEncomenda(Encomenda)
                        .SubItems.Add(Encomenda.Texto)
                    Else
                        .SubItems.Add("")
                    End If
                    .SubItems.Add(DscDocumento.Text.Trim)
                    If String.IsNullOrEmpty(DscDocumento.Text.Trim) = False Then
                        Msg = Msg + " - " + DscDocumento.Text.Trim
                    End If
                    .SubItems.Add(CDbl(Valor.Tag).ToDecimal())
                    .ForeColor = If(EntradaConsolidada, Color.Gray, SystemColors.ControlText)
                    .ImageIndex = If(EntradaConsolidada, 1, 0)
                End With
                ' Items.Add returns the item it added, and that item is then selected and scrolled
                ' into view.
                ItemX = MovArmazem.ListView.Items.Add(ItemX)
                If ItemX Is Nothing = False Then
                    With ItemX
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If
                ' Builds the Crystal selection formula for printing what was added in this
                ' session. The first entry is prefixed "AND " and later ones "OR ", e.g. codes 5
                ' then 7 give "AND {Entradas.UltEntrda} = 5 OR {Entradas.UltEntrda} = 7 ".
                MovArmazem.CondImprimir += If(MovArmazem.CondImprimir = "", "AND ", "OR ") + "{Entradas.UltEntrda} = " + CodIntEntrada.ToString + " "
                ' A readable filter description grows in step, one line per added receipt.
                MovArmazem.FiltroMovArmazem += If(MovArmazem.FiltroMovArmazem = "", "", Environment.NewLine) + Funções.LoadString("F2038") + " " + Msg
            End If
            GravarEntrada = True
        Else
            GravarEntrada = False
        End If
    End Function
    Public Sub ImprimirEntrada()

        ' A nonzero count converts to True, so the print dialog opens only when a line is
        ' selected.
        If LVArtigos.SelectedItems.Count Then
            With Principal.ImpEntArmazemArtigo
                .Tag = "EntradasArtigos"
                ' The "one" option shows the selected line's article column, and its Tag carries
                ' that line's movement code.
                .OpUm.Text = LVArtigos.SelectedItems(0).SubItems(3).Text
                .OpUm.Tag = LVArtigos.SelectedItems(0).Tag
                .OpTodos.Text = LVArtigos.Items.Count & " " & Funções.LoadString("F3859")
                ' Condicao limits the report to this receipt. CondRegistos gives SQL listing the
                ' movement codes of all its lines.
                .Condicao = "AND {Entradas.UltEntrda} = " & CodIntEntrada
                .CondRegistos = "SELECT Movimentos.UltMovMto " +
                                "FROM Movimentos " +
                                "WHERE Movimentos.UltEntrda = " & CodIntEntrada
                ' The caption grows only while each earlier part is present: type, then
                ' "-reference", then " - description".
                .Filtro = Funções.LoadString("F3924")
                If String.IsNullOrEmpty(CodTipoDocumento.Text.Trim) = False Then
                    .Filtro += " " + CodTipoDocumento.Text.Trim
                    If String.IsNullOrEmpty(RefDocumento.Text.Trim) = False Then
                        .Filtro += "-" + RefDocumento.Text.Trim
                        If String.IsNullOrEmpty(DscDocumento.Text.Trim) = False Then
                            .Filtro += " - " + DscDocumento.Text.Trim
                        End If
                    End If
                End If
                ' Report rows are ordered by receipt code, ascending.
                Dim OrdImprimir As New OrdemImp With {
                    .Tabela = "Entradas",
                    .Campo = "CodEntrda",
                    .Ordem = SortDirection.AscendingOrder}

                .OrdImprimir = OrdImprimir

                .ShowDialog()

            End With
        Else
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        ' Focus returns to the line list whether or not the dialog was shown.
        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub
    Public Sub IncluirArtigo()

        ' Index 0 and no selection both mean "no order", which leads to manual entry in the Else
        ' branch. Any other index picks an order.
        If (CBEncomenda.SelectedIndex <> -1 And CBEncomenda.SelectedIndex <> 0) Then
            ' Exist encomendas para selecionar
            If String.IsNullOrEmpty(Data.DateValue) Then
                MsgBox(Funções.LoadString("F0133"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Data.Focus()
            ElseIf Not IsDate(Data.DateValue) Then
                MsgBox(Funções.LoadString("F0152"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Data.Focus()
            ElseIf String.IsNullOrEmpty(Hora.Text.Trim) Then
                MsgBox(Funções.LoadString("F2004"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Hora.Focus()
            ElseIf Not IsDate(Data.DateValue + " " + Hora.Text) Then
                MsgBox(Funções.LoadString("F2005"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Hora.Focus()
            ElseIf CDate(Data.DateValue + " " + Hora.Text) > Now Then
                MsgBox(Funções.LoadString("F2013"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Hora.Focus()
            Else
                ' The combo has one leading entry before the orders, so index 2 maps to
                ' CodEncomenda(1).
                RegEncomenda.CodEncomenda = CodEncomenda(CBEncomenda.SelectedIndex - 1)
                Parametros.CarregarEncomenda(RegEncomenda)

                ' The selection dialog receives the loaded order and this warehouse so it can list
                ' that order's items.
                Dim SelEncomenda As New SelEncomenda With {
                    .Tag = Name,
                    .RegEncomenda = RegEncomenda,
                    .CodArmazem = Armazem.Tag}

                With SelEncomenda
                    .ShowDialog()

                    If .DialogResult = DialogResult.OK Then
                        ' Only checked rows are received. Each is matched to the first order item
                        ' whose ItmArtigo equals the row text, and rows with no match are skipped.
                        For Each item As ListViewItem In .LVArtigos.Items.Cast(Of ListViewItem)().Where(Function(CrItem) CrItem.Checked = True)
                            Dim ItemEnc As ItemsEncomendados = .ItemsEncomenda.FirstOrDefault(Function(w As ItemsEncomendados) w.ItmArtigo = item.Text)
                            If ItemEnc Is Nothing = False Then

                                If IncluirArtigoEncomenda(ItemEnc) = True Then

                                    ' IncluirArtigoEncomenda numbers the new line as Count+1
                                    ' before adding it, so after the add its text equals the new
                                    ' Count, e.g. "04" when the list now holds 4.
                                    Dim ItemSel As ListViewItem = LVArtigos.FindItemWithText(LVArtigos.Items.Count.ToString("00"))
                                    If ItemSel Is Nothing = False Then
                                        With ItemSel
                                            .Selected = True
                                            .Focused = True
                                            .EnsureVisible()
                                        End With
                                    End If
                                    ' Order reception status and the main screen's order view are
                                    ' refreshed after each saved line, not once per dialog.
                                    Encomendas.ActualizarRecepcaoEncomenda(RegEncomenda.CodIntEncomenda, Principal.Utilizador.CodFuncionario)
                                    Main.ActualizarEncomenda(RegEncomenda.CodIntEncomenda)
                                    RegAlterado = True
                                End If
                            End If
                        Next
                    End If
                End With
            End If
        Else
            ' IncluirArtigo
            With New RegEntradaArtigo With {
                .Tag = "IncluirEntradaArtigo",
                .CodIntDocEntrada = CodIntEntrada,
                .Armazem = Armazem.Tag}
                ' The line-entry form gets the receipt's internal code, warehouse and document
                ' header, so its line is stored under this receipt with matching details.
                .CodDocCusto.Tag = CodTipoDocumento.Tag
                .CodDocCusto.Text = CodTipoDocumento.Text
                .RefDocumento.Text = RefDocumento.Text.Trim
                .DscDocCusto.Text = DscDocumento.Text.Trim
                .CodFornecedor.Tag = CodFornecedor.Tag
                .CodFornecedor.Text = CodFornecedor.Text
                .Ref01.Text = Ref01.Text.Trim
                .Ref02.Text = Ref02.Text.Trim
                .Data.DateValue = Data.DateValue
                .Hora.Text = Hora.Text

                .ShowDialog()

            End With
        End If
        ' When a line was saved (RegAlterado raised), Apply is enabled, columns are resized and
        ' costs recomputed. The flag is then cleared for the next call.
        If RegAlterado = True Then
            Aplicar.Enabled = True
            Funções.RedimListView(LVArtigos)
            CalcularCustoArtigos()
            RegAlterado = False
        End If
        LVArtigos.Select()
        LVArtigos.Focus()

    End Sub
    Public Function IncluirArtigoEncomenda(Artigo As ItemsEncomendados) As Boolean
        Dim Codigo As Integer
        ' 21 parameters, indexes 0 to 20, one per Movimentos column.
        Dim ArrParam(20) As Functions.Param

        ' A fresh movement code is the row key and also becomes the list item's Tag.
        Codigo = Funções.CalcularCódigoMovimento()
        ArrParam(0).Campo = "UltMovMto"
        ArrParam(0).Tipo = DbType.Double
        ArrParam(0).Valor = Codigo

        ArrParam(1).Campo = "CodMovMto"
        ArrParam(1).Tipo = DbType.String
        ArrParam(1).Valor = "E"

        ArrParam(2).Campo = "DatMovMto"
        ArrParam(2).Tipo = DbType.DateTime
        ArrParam(2).Valor = Data.DateValue + " " + Hora.Text

        ArrParam(3).Campo = "UltEntrda"
        ArrParam(3).Tipo = DbType.Double
        ArrParam(3).Valor = CodIntEntrada

        ArrParam(4).Campo = "UltAptReg"
        ArrParam(4).Tipo = DbType.Double
        ArrParam(4).Valor = ""

        ArrParam(5).Campo = "CodArmaze"
        ArrParam(5).Tipo = DbType.String
        ArrParam(5).Valor = Armazem.Tag

        ArrParam(6).Campo = "ItmMovMto"
        ArrParam(6).Tipo = DbType.Double
        ' Line numbers follow the list count, so LVArtigos must already hold every saved line of
        ' this receipt (see LerArtigos), or numbers repeat.
        ArrParam(6).Valor = LVArtigos.Items.Count + 1

        ArrParam(7).Campo = "ItmEncArt"
        ArrParam(7).Tipo = DbType.Double
        ArrParam(7).Valor = Artigo.ItmArtigo

        ArrParam(8).Campo = "CodArtigo"
        ArrParam(8).Tipo = DbType.String
        ArrParam(8).Valor = Artigo.CodArtigo

        ArrParam(9).Campo = "QtdMovMto"
        ArrParam(9).Tipo = DbType.Double
        ArrParam(9).Valor = Artigo.QtdArtigoEnc

        ArrParam(10).Campo = "CstMovMto"
        ArrParam(10).Tipo = DbType.Double
        ' Unit cost is converted with the warehouse currency rate. With qty 2, cost 10, rate 1.5:
        ' cost 15, value 30.
        ArrParam(10).Valor = Artigo.CstArtigo * RegArmazem.VlrMoeda

        ArrParam(11).Campo = "ValMovMto"
        ArrParam(11).Tipo = DbType.Double
        ArrParam(11).Valor = Artigo.QtdArtigoEnc * Artigo.CstArtigo * RegArmazem.VlrMoeda

        ArrParam(12).Campo = "CodTaxIva"
        ArrParam(12).Tipo = DbType.Double
        ArrParam(12).Valor = Artigo.TaxaIVA

        ArrParam(13).Campo = "ValIvaMov"
        ArrParam(13).Tipo = DbType.Double
        ' This is the VAT-inclusive value. With 23% VAT and the numbers above, 2*10*1.23*1.5 =
        ' 36.9.
        ArrParam(13).Valor = Artigo.QtdArtigoEnc * Artigo.CstArtigo * (1 + Artigo.TaxaIVA / 100) * RegArmazem.VlrMoeda

        ArrParam(14).Campo = "ValVliMov"
        ArrParam(14).Tipo = DbType.Double
        ' This is the VAT amount alone: 2*10*0.23*1.5 = 6.9.
        ArrParam(14).Valor = Artigo.QtdArtigoEnc * Artigo.CstArtigo * (Artigo.TaxaIVA / 100) * RegArmazem.VlrMoeda

        ' Conta Contabilística
        ArrParam(15).Campo = "CodConta_"
        ArrParam(15).Tipo = DbType.String
        ArrParam(15).Valor = Artigo.CodRubrica

        ' Requisição de Encomenda
        ArrParam(16).Campo = "UltRqcEnc"
        ArrParam(16).Tipo = DbType.Double
        ArrParam(16).Valor = Artigo.CodIntEncomenda

        ArrParam(17).Campo = "CodMoeda_"
        ArrParam(17).Tipo = DbType.String
        ArrParam(17).Valor = RegArmazem.CodMoeda

        ArrParam(18).Campo = "VlrMoeda_"
        ArrParam(18).Tipo = DbType.Double
        ArrParam(18).Valor = RegArmazem.VlrMoeda

        'Funcionário que recebeu o artigo
        ArrParam(19).Campo = "CodFunCri"
        ArrParam(19).Tipo = DbType.String
        ArrParam(19).Valor = Principal.Utilizador.CodFuncionario

        ArrParam(20).Campo = "DatCriado"
        ArrParam(20).Tipo = DbType.DateTime
        ArrParam(20).Valor = Now

        ' The list row is added only after the insert succeeds. It uses the column layout
        ' LerArtigos builds, with the lot column left blank.
        If Funções.BDInserir("Movimentos", ArrParam) = True Then
            Dim Item As New ListViewItem With {
                .Tag = Codigo,
                .Text = (LVArtigos.Items.Count + 1).ToString("00")}

            With Item

                .SubItems.Add(CDate(Data.DateValue + " " + Hora.Text).ToString(Propriedades.DateFormat + " HH:mm"))

                ' The order column shows the order loaded in IncluirArtigo (RegEncomenda), not a
                ' value taken from the item.
                .SubItems.Add(RegEncomenda.CodEncomenda)

                .SubItems.Add(Artigo.DscArtigo)
                .SubItems.Add("")

                .SubItems.Add(Artigo.QtdArtigoEnc.ToDecimal())
                .SubItems.Add(Artigo.UndArtigo)

                .SubItems.Add((Artigo.CstArtigo * RegArmazem.VlrMoeda).ToString("#,##0.000"))
                .SubItems.Add((Artigo.QtdArtigoEnc * Artigo.CstArtigo * RegArmazem.VlrMoeda).ToDecimal())

                .ForeColor = SystemColors.ControlText
                .ImageIndex = 0

            End With
            LVArtigos.Items.Add(Item)
            IncluirArtigoEncomenda = True
        Else
            IncluirArtigoEncomenda = False
        End If
    End Function
    Public Function IncluirEntrada() As Boolean
        Dim ArrParam(0) As Functions.Param

        ' The code is stored in the field before the insert. GravarEntrada, line inserts,
        ' LerArtigos and printing all key on it.
        CodIntEntrada = Funções.CalcularCódigoEntrada()
        ArrParam(0).Campo = "UltEntrda"
        ArrParam(0).Tipo = DbType.Double
        ArrParam(0).Valor = CodIntEntrada

        ' Only the key column is written here. Every other header column is filled by
        ' GravarEntrada.
        If Funções.BDInserir("Entradas", ArrParam) = True Then
            IncluirEntrada = True
        Else
            IncluirEntrada = False
        End If
    End Function
    Public Sub LerArtigos()
        Dim Str As String
        Dim ListViewItems As List(Of ListViewItem)
        Dim Row As DataRow
        Dim Item As ListViewItem
        Dim Quantidade As Double
        Dim Custo As Double

        ListViewItems = New List(Of ListViewItem)

        ' Limpa o ListView
        LVArtigos.Items.Clear()
        ' The sorter is detached while the list is rebuilt and reattached at the end.
        LVArtigos.ListViewItemSorter = Nothing

        ' Left joins keep lines whose article or order requisition has no match. Those columns
        ' then come back null and show blank.
        Str = "SELECT Movimentos.UltMovMto, Movimentos.ItmMovMto, Movimentos.DatMovMto, ReqEnc.CodRqcEnc, Movimentos.CodArtigo, " +
        DscParam.DscMestreArtigos(Idioma) + ", Movimentos.CodLotArt, Movimentos.QtdMovMto, Movimentos.QtdArtDev, MestreArtigos.UndArtigo, Movimentos.CstMovMto, Movimentos.FlgCnsLid " +
        "FROM ((Movimentos LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ReqEnc ON Movimentos.UltRqcEnc = ReqEnc.UltRqcEnc) " +
        "WHERE Movimentos.CodMovMto = 'E' AND " +
            "Movimentos.UltEntrda = " & CodIntEntrada

        ' Abre o Dataset
        Using DataSet As DataSet = Funções.BDSelect(Str)
            If DataSet.Tables.Count Then
                Try
                    For Each Row In DataSet.Tables(0).Rows
                        Item = New ListViewItem With {
                            .Tag = If(Row.IsNull("UltMovMto") = False, Row("UltMovMto"), -1)}
                        Item.Text = If(Row.IsNull("ItmMovMto") = False, CInt(Row("ItmMovMto")).ToString("00"), "")
                        Item.SubItems.Add(If(Row.IsNull("DatMovMto") = False, CDate(Row("DatMovMto")).ToString(Propriedades.DateFormat + " HH:mm"), ""))
                        Item.SubItems.Add(If(Row.IsNull("CodRqcEnc") = False, Row("CodRqcEnc"), ""))
                        ' Article code is followed by its description in the current language. An
                        ' empty or null code leaves the column blank.
                        Item.SubItems.Add(If(Row.IsNull("CodArtigo") = False AndAlso Row("CodArtigo") <> "", Row("CodArtigo") & DscParam.DscMestreArtigos(Row, Idioma, True), ""))
                        Item.SubItems.Add(If(Row.IsNull("CodLotArt") = False, Row("CodLotArt"), ""))
                        Quantidade = CDbl(If(Row.IsNull("QtdMovMto") = False, Row("QtdMovMto"), 0))
                        Item.SubItems.Add(Quantidade.ToDecimal())
                        Item.SubItems.Add(If(Row.IsNull("UndArtigo") = False, Row("UndArtigo"), ""))
                        Custo = CDbl(If(Row.IsNull("CstMovMto") = False, Row("CstMovMto"), 0))
                        Item.SubItems.Add(Custo.ToString("#,##0.000")) ' Format Account
                        ' Line total is quantity times unit cost, e.g. 3 × 2.5 = 7.5. Nulls count
                        ' as 0.
                        Item.SubItems.Add((Quantidade * Custo).ToDecimal())
                        ' FlgCnsLid true marks a consolidated line: grey text and image 1.
                        Item.ForeColor = If(Row.IsNull("FlgCnsLid") = False AndAlso CBool(Row("FlgCnsLid")), Color.Gray, SystemColors.ControlText)
                        Item.ImageIndex = If(Row.IsNull("FlgCnsLid") = False AndAlso CBool(Row("FlgCnsLid")), 1, 0)
                        ListViewItems.Add(Item)
                    Next Row
                    ' Rows are added in one batch after the loop, so an exception mid-loop leaves
                    ' the just-cleared list empty.
                    LVArtigos.Items.AddRange(ListViewItems.ToArray)
                Catch ex As Exception
                    With New Erro With {
                        .Produto = Principal.Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()

                    End With
                End Try
            End If
            DataSet.Clear()
        End Using
        ' Reattaching the sorter and resizing columns happen even when the query returned no
        ' table.
        LVArtigos.ListViewItemSorter = CSListagem
        Funções.RedimListView(LVArtigos)

    End Sub
End Class
