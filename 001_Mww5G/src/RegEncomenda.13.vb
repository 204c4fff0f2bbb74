' Fills the order form's lookup controls from the database for the order held in CodIntEncomenda:
' the supplier combos and consultation list, the delivery location, the currency, and the purchase
' requests linked to the order. Shared records (RegFornecedor, RegLocalEntrega, RegMoeda) are
' filled by the Funções and Parametros loaders from a code, then copied into control Tag (code)
' and Text (display text). Fornecedores holds supplier codes in the same order as CBFornecedor's
' items, shifted by one for the leading blank entry. Loading suppliers can also insert
' ReqEncConsultas rows, so it writes to the database as well as reading.
Imports ObsaRen

Partial Public Class RegEncomenda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Internal key of the current order; it is concatenated into SQL filters and passed as the
    ''' UltRqcEnc parameter value.
    ''' </summary>
    Public CodIntEncomenda%

    ''' <summary>
    ''' SelObjecto names the control whose selection should survive the reload (CBFornecedor or
    ''' LVConsultas); any other value rebuilds the lists without restoring a selection.
    ''' </summary>
    Public Sub CarregarFornecedor(SelObjecto$)
        Dim Codigos As New List(Of String)
        Dim Param(1) As Functions.Param
        Dim CodSeleccionado As String = String.Empty
        ' The selection is read before the controls are cleared; for the combo it is the displayed
        ' text, matched later by prefix.
        If SelObjecto = CBFornecedor.Name Then
            CodSeleccionado = CBFornecedor.Text
        ElseIf SelObjecto = LVConsultas.Name AndAlso LVConsultas.SelectedItems.Count <> 0 Then
            CodSeleccionado = CStr(LVConsultas.SelectedItems(0).Tag)
        End If
        ' Codes are copied out because Fornecedores is cleared and rebuilt below; only codes the
        ' loader resolves to a non-empty code are added back, so unresolved codes drop out.
        Fornecedores.Sort()
        For Each CodExistente As String In Fornecedores
            Codigos.Add(CodExistente)
        Next
        CBFornecedor.Items.Clear()
        ' The blank first item makes combo index i correspond to Fornecedores(i - 1).
        CBFornecedor.Items.Add("")
        CBConsultaArt.Items.Clear()
        CBConsultasOutros.Items.Clear()
        Fornecedores.Clear()
        For Each Codigo$ In Codigos
            ' RegFornecedor is reused for every code; an empty code after loading is treated as
            ' supplier not found.
            RegFornecedor.CodFornecedor = Codigo
            Funções.CarregarFornecedor(RegFornecedor)
            If RegFornecedor.CodFornecedor <> "" Then
                Fornecedores.Add(RegFornecedor.CodFornecedor)
                CBFornecedor.Items.Add(RegFornecedor.Texto.ToUpper)
                CBConsultaArt.Items.Add(RegFornecedor.Texto)
                CBConsultasOutros.Items.Add(RegFornecedor.Texto)
                ' A supplier with no LVConsultas row gets a ReqEncConsultas row; the list row is
                ' added only when the insert reports success, so after a failed insert the
                ' supplier is still missing and the insert is tried again on the next call.
                If (From X As ListViewItem In LVConsultas.Items.Cast(Of ListViewItem)() Where X.Tag = RegFornecedor.CodFornecedor).FirstOrDefault() Is Nothing Then
                    Param(0).Campo = "UltRqcEnc" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodIntEncomenda
                    Param(1).Campo = "CodForNcd" : Param(1).Tipo = DbType.String : Param(1).Valor = RegFornecedor.CodFornecedor
                    If Funções.BDInserir("ReqEncConsultas", Param) Then
                        Dim Item As New ListViewItem With {.Tag = RegFornecedor.CodFornecedor, .Text = RegFornecedor.Texto}
                        ' Each new row gets three empty sub-items with empty tags.
                        Item.SubItems.Add("") : Item.SubItems(1).Tag = ""
                        Item.SubItems.Add("") : Item.SubItems(2).Tag = ""
                        Item.SubItems.Add("") : Item.SubItems(3).Tag = ""
                        LVConsultas.Items.Add(Item)
                        IncluirConsultaFornecedor(RegFornecedor.CodFornecedor)
                    End If
                End If
            End If
        Next
        If SelObjecto = CBFornecedor.Name Then
            If Not String.IsNullOrEmpty(CodSeleccionado) Then
                ' FindString is a prefix search that returns -1 on no match, which falls back to
                ' the blank item; if the text matches item 3, SelectedIndex becomes 3 and
                ' CodIntFornecedor becomes Fornecedores(2).
                CBFornecedor.SelectedIndex = If(CBFornecedor.FindString(CodSeleccionado) <> -1, CBFornecedor.FindString(CodSeleccionado), 0)
                CodIntFornecedor = If(CBFornecedor.FindString(CodSeleccionado) <> -1, Fornecedores(CBFornecedor.SelectedIndex - 1), "")
            Else
                CBFornecedor.SelectedIndex = 0
                CodIntFornecedor = ""
            End If
        ElseIf SelObjecto = LVConsultas.Name Then
            If Not String.IsNullOrEmpty(CodSeleccionado) Then
                ' The row whose Tag equals the previous code is reselected; CodIntFornecedor keeps
                ' that code even if the row is gone.
                Dim Item As ListViewItem = (From X As ListViewItem In LVConsultas.Items.Cast(Of ListViewItem)() Where CStr(X.Tag) = CodSeleccionado).FirstOrDefault
                If Not Item Is Nothing Then
                    Item.Selected = True : Item.Focused = True : Item.EnsureVisible()
                End If
                CodIntFornecedor = CodSeleccionado
            Else
                ' With nothing selected before, the first row is highlighted but CodIntFornecedor
                ' is left empty.
                If LVConsultas.Items.Count <> 0 Then
                    LVConsultas.Items(0).Selected = True
                    LVConsultas.Items(0).Focused = True
                    LVConsultas.Items(0).EnsureVisible()
                End If
                CodIntFornecedor = ""
            End If
            Funções.RedimListView(LVConsultas)
        End If
    End Sub

    ''' <summary>
    ''' The code to load is taken from the control's Tag, and Tag is then overwritten with whatever
    ''' code the loader leaves in the record.
    ''' </summary>
    Public Sub CarregarLocalEntrega()
        With RegLocalEntrega
            .CodLocalEntrega = CStr(CodLocalEntrega.Tag)
            Parametros.CarregarLocalEntrega(RegLocalEntrega)
            CodLocalEntrega.Tag = .CodLocalEntrega
            CodLocalEntrega.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Defaults the delivery location to the one on the most recent other order (highest UltRqcEnc
    ''' other than this one), clearing the record first so no row means an empty location.
    ''' </summary>
    Public Sub CarregarLocalEntregaUltimo()
        RegLocalEntrega.CodLocalEntrega = ""
        RegLocalEntrega.DscLocalEntrega = ""
        RegLocalEntrega.Texto = ""
        Dim cmdSql$ = "SELECT TOP 1 ReqEnc.CodLclEnt, LocaisEnt.DscLclEnt FROM (ReqEnc LEFT JOIN LocaisEnt ON ReqEnc.CodLclEnt = LocaisEnt.CodLclEnt) WHERE ReqEnc.UltRqcEnc <> " & CodIntEncomenda & " ORDER BY ReqEnc.UltRqcEnc DESC"
        Using dSet As DataSet = Funções.BDSelect(cmdSql)
            If dSet.Tables.Count <> 0 AndAlso dSet.Tables(0).Rows.Count <> 0 Then
                Try
                    ' A null or empty code column becomes "".
                    RegLocalEntrega.CodLocalEntrega = If(Not dSet.Tables(0).Rows(0).IsNull("CodLclEnt") AndAlso dSet.Tables(0).Rows(0)("CodLclEnt") <> "", dSet.Tables(0).Rows(0)("CodLclEnt"), "")
                    RegLocalEntrega.DscLocalEntrega = If(Not dSet.Tables(0).Rows(0).IsNull("DscLclEnt"), dSet.Tables(0).Rows(0)("DscLclEnt"), "")
                    ' Only the description's first line is kept, so "A" & NewLine & "B" becomes
                    ' "A".
                    If RegLocalEntrega.DscLocalEntrega.Contains(Environment.NewLine) Then
                        RegLocalEntrega.DscLocalEntrega = RegLocalEntrega.DscLocalEntrega.Substring(0, RegLocalEntrega.DscLocalEntrega.IndexOf(Environment.NewLine))
                    End If
                    ' Texto is "code - description"; any exception is swallowed, leaving the
                    ' fields as far as they were set.
                    RegLocalEntrega.Texto = RegLocalEntrega.CodLocalEntrega & " - " & RegLocalEntrega.DscLocalEntrega
                Catch ex As Exception
                End Try
            End If
            dSet.Clear()
        End Using
        ' Runs whether or not a row was found, so the control is cleared when there is no earlier
        ' order.
        CodLocalEntrega.Tag = RegLocalEntrega.CodLocalEntrega
        CodLocalEntrega.Text = RegLocalEntrega.Texto.ToUpper
    End Sub

    Public Sub CarregarMoeda()
        With RegMoeda
            ' The loader runs only when the record is empty or its code differs from the Tag, so
            ' repeated calls reuse the loaded record.
            If String.IsNullOrEmpty(.CodMoeda) OrElse .CodMoeda <> CodMoeda.Tag Then
                .CodMoeda = CStr(CodMoeda.Tag)
                Parametros.CarregarMoeda(RegMoeda)
            End If
            CodMoeda.Tag = .CodMoeda
            CodMoeda.Text = .Texto.ToUpper
            ' The currency label falls back to Propriedades.UnidadeMonetária when no currency code
            ' is set.
            MoedaEnc.Text = If(.CodMoeda <> "", .CodMoeda, Propriedades.UnidadeMonetária)
        End With
    End Sub

    Public Sub CarregarPedidosCompra()
        Dim cmdSql$ = String.Empty, RgLin As DataRow, itmX As ListViewItem, Column$ = String.Empty, Lista As New List(Of ListViewItem)
        ' The sorter is removed and drawing suspended before filling; both are restored after the
        ' query.
        LVPedidos.Items.Clear() : LVPedidos.ListViewItemSorter = Nothing : LVPedidos.BeginUpdate()
        ' Although ReqEncCompra is left-joined, the WHERE on its UltRqcEnc keeps only requests
        ' linked to this order; DISTINCT removes duplicate rows.
        cmdSql = "SELECT DISTINCT(ReqCompra.UltReqCmp), ReqCompra.NroReqCmp, ReqCompra.CodFunCnr, Funcionario.NomFunCnr, ReqCompra.DscPedTrb, " & _
                 "ReqCompra.DatNcsPed, ReqCompra.StaPedTrb FROM ((ReqCompra LEFT JOIN Funcionario ON ReqCompra.CodFunCnr " & _
                 "= Funcionario.CodFunCnr) LEFT JOIN ReqEncCompra ON ReqCompra.UltReqCmp = ReqEncCompra.UltReqCmp) WHERE ReqEncCompra.UltRqcEnc = " & CodIntEncomenda
        Using dSet As DataSet = Funções.BDSelect(cmdSql)
            If dSet.Tables.Count <> 0 Then
                Try
                    For Each RgLin In dSet.Tables(0).Rows
                        itmX = New ListViewItem With {.Tag = RgLin("UltReqCmp")}
                        ' Numeric request numbers are zero-padded to seven digits, e.g. 42 becomes
                        ' "0000042"; null or non-numeric values show blank.
                        itmX.Text = If(RgLin.IsNull("NroReqCmp") OrElse Not IsNumeric(RgLin("NroReqCmp")), "", CInt(RgLin("NroReqCmp")).ToString("0000000"))
                        Column = ""
                        ' The column shows the employee code, with " - name" appended only when a
                        ' name is present.
                        If Not RgLin.IsNull("CodFunCnr") AndAlso RgLin("CodFunCnr") <> "" Then
                            Column = RgLin("CodFunCnr")
                            If Not RgLin.IsNull("NomFunCnr") AndAlso RgLin("NomFunCnr") <> "" Then
                                Column &= " - " & RgLin("NomFunCnr")
                            End If
                        End If
                        itmX.SubItems.Add(Column)
                        itmX.SubItems.Add(If(Not RgLin.IsNull("DscPedTrb") AndAlso RgLin("DscPedTrb") <> "", RgLin("DscPedTrb"), ""))
                        itmX.SubItems.Add(If(RgLin.IsNull("DatNcsPed"), "", CDate(RgLin("DatNcsPed")).ToString(Propriedades.DateFormat & " HH:mm")))
                        Column = ""
                        If Not RgLin.IsNull("StaPedTrb") Then
                            ' Each status letter maps to a localized caption and an image index;
                            ' N, T and H are also greyed; any other letter leaves the column blank
                            ' and the default image.
                            Select Case RgLin("StaPedTrb").ToString.ToUpper
                                Case "P"
                                    Column = Funções.LoadString("F1668")
                                    itmX.ImageIndex = 0
                                Case "A"
                                    Column = Funções.LoadString("F1669")
                                    itmX.ImageIndex = 2
                                Case "N"
                                    Column = Funções.LoadString("F1670")
                                    itmX.ForeColor = Color.Gray
                                    itmX.ImageIndex = 6
                                Case "E"
                                    Column = Funções.LoadString("F1671")
                                    itmX.ImageIndex = 7
                                Case "T"
                                    Column = Funções.LoadString("F1672")
                                    itmX.ForeColor = Color.Gray
                                    itmX.ImageIndex = 8
                                Case "H"
                                    Column = Funções.LoadString("F1673")
                                    itmX.ForeColor = Color.Gray
                                    itmX.ImageIndex = 9
                            End Select
                        End If
                        itmX.SubItems.Add(Column)
                        Lista.Add(itmX)
                    Next
                    ' Rows are added in one batch after the loop, so an exception mid-loop shows
                    ' the error dialog and adds no rows.
                    LVPedidos.Items.AddRange(Lista.ToArray)
                Catch ex As Exception
                    Dim ObjErro As New Erro With {.Produto = Principal.Produto}
                    ObjErro.CodErro.Text = ex.Message
                    ObjErro.ShowDialog()
                End Try
            End If
            dSet.Clear()
        End Using
        ' This block is outside the Try, so EndUpdate is reached even after an error; the list is
        ' sorted, the first row selected and the columns resized.
        With LVPedidos
            .ListViewItemSorter = CSPedidos
            .Sort()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            Funções.RedimListView(LVPedidos)
            .EndUpdate()
        End With
    End Sub

End Class
