' Each loader reads the rows linked to the current order key CodIntEncomenda, turns them into
' ListViewItem rows and fills one list view, plus combo boxes and form-level collections in some
' cases. They all follow the same pattern: clear the target view and call BeginUpdate, run one
' SELECT through Funções.BDSelect, skip rows without their key column, collect items in a List and
' add them with a single AddRange, and show any exception in an Erro dialog. After that each one
' sizes the columns with Funções.RedimListView, selects and scrolls to the first row, and calls
' EndUpdate. CodIntEncomenda must be set before any call, and CarregarEncConsultas also reads
' CodIntFornecedor. Fornecedores and NotasAdc are rebuilt here in step with the views and combos
' they mirror.
Imports ObsaRen

Partial Public Class RegEncomenda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills two views from the same order-line table: lines with CodTipReg 'M' go to LVArtigosEnc
    ''' and lines with 'O' go to LVOutrosEnc. It also empties the matching received views and
    ''' subtotals, which it does not refill.
    ''' </summary>
    Public Sub CarregarEnc()
        Dim StrSql As String = String.Empty
        Dim ArtigosEnc As New List(Of ListViewItem)
        Dim OutrosEnc As New List(Of ListViewItem)
        Dim DscAptReg As String = String.Empty
        Dim ArtEnc As ListViewItem

        LVArtigosEnc.Items.Clear()
        ' EndUpdate for both views is called only at the end of the method, so both stay frozen
        ' through both queries.
        LVArtigosEnc.BeginUpdate()

        LVArtigosRec.Items.Clear()
        ' Tag and Text are both reset so the subtotal shows nothing until something recalculates
        ' it.
        SubTotEncArtigo.Tag = ""
        SubTotEncArtigo.Text = ""

        LVOutrosEnc.Items.Clear()
        LVOutrosEnc.BeginUpdate()

        LVOutrosRec.Items.Clear()
        SubTotEncOutros.Tag = ""
        SubTotEncOutros.Text = ""

        ' The LEFT JOINs keep every order line even when it has no article master record or linked
        ' purchase request, which is why NroReqCmp and UndArtigo are null-checked below. The
        ' description columns come from DscParam.DscMestreArtigos(Idioma), so the select list
        ' depends on the language.
        StrSql = "SELECT ReqEncItem.ItmEncArt, ReqEncItem.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & "," &
            " MestreArtigos.UndArtigo, MestreArtigos.CodClasse, MestreArtigos.CodFamLia, MestreArtigos.CodSubFml," &
            " ReqEncItem.QtdArtEnc, ReqCompra.NroReqCmp," &
            " ReqEncItem.FlgArmaze, ReqEncItem.CodArmaze, ReqEncItem.CodSistem," &
            " ReqEncItem.FlgTipEnt, ReqEncItem.CodCenCst, ReqEncItem.CodCliNte" &
            " FROM (((ReqEncItem LEFT JOIN MestreArtigos ON ReqEncItem.CodArtigo = MestreArtigos.CodArtigo)" &
            " LEFT JOIN ReqEncCompra ON ReqEncItem.UltRqcEnc = ReqEncCompra.UltRqcEnc" &
            " AND ReqEncCompra.ItmEncArt = ReqEncItem.ItmEncArt)" &
            " LEFT JOIN ReqCompra ON ReqEncCompra.UltReqCmp = ReqCompra.UltReqCmp)" &
            " WHERE ReqEncItem.CodTipReg = 'M' AND ReqEncItem.UltRqcEnc = " & CodIntEncomenda & " ORDER BY ReqEncItem.ItmEncArt"

        'Artigos
        Using DtsEnc As DataSet = Funções.BDSelect(StrSql)
            ' When no table comes back nothing is added, but the view is still resized and
            ' EndUpdate still runs below.
            If DtsEnc.Tables.Count <> 0 Then
                Try
                    For Each DtrReq As DataRow In DtsEnc.Tables(0).Rows
                        'ItmEncArt
                        If Not DtrReq.IsNull("ItmEncArt") AndAlso
                            Not DtrReq.IsNull("CodArtigo") AndAlso DtrReq("CodArtigo") <> "" Then
                            ' A row needs both a line number and a non-empty article code. The Tag
                            ' keeps the bare code. The line number is padded to two digits: 7
                            ' becomes "07", while 123 stays "123".
                            ArtEnc = New ListViewItem With {.Tag = DtrReq("CodArtigo")}
                            ArtEnc.Text = CInt(DtrReq("ItmEncArt")).ToString("00")
                            ArtEnc.SubItems.Add(DtrReq("CodArtigo") & DscParam.DscMestreArtigos(DtrReq, Idioma, True))
                            ArtEnc.SubItems.Add(If(Not DtrReq.IsNull("NroReqCmp"), DtrReq("NroReqCmp"), ""))
                            ArtEnc.SubItems.Add(Funções.FormatarNumero(If(Not DtrReq.IsNull("QtdArtEnc"), DtrReq("QtdArtEnc"), 0)))
                            ' Subitem positions come only from insertion order, so adding or
                            ' removing any of these placeholders shifts every later column index.
                            ArtEnc.SubItems.Add("") 'n.UtlArtEnc
                            ArtEnc.SubItems.Add(If(Not DtrReq.IsNull("UndArtigo"), DtrReq("UndArtigo"), ""))
                            ArtEnc.SubItems.Add("") 'PrvTrfArt
                            ArtEnc.SubItems.Add("") 'CusTrfArt
                            ArtEnc.SubItems.Add("") 'ObsTrfArt
                            ArtEnc.SubItems.Add("") 'ObsRecArt
                            ArtEnc.ImageIndex = 0
                            ' Rows that fail VerificarAcessosUtilizador (called with True for
                            ' article lines) are still listed, but greyed out.
                            If Not VerificarAcessosUtilizador(DtrReq, True) Then
                                ArtEnc.ForeColor = Color.Gray
                            End If

                            ArtigosEnc.Add(ArtEnc)
                        End If
                    Next

                    ' All rows are added in one AddRange after the loop. If an exception stops the
                    ' loop, the Catch skips this call and none of the rows built so far appear.
                    LVArtigosEnc.Items.AddRange(ArtigosEnc.ToArray())
                Catch ex As Exception
                    Dim Mensagem As New Erro With {.Produto = Principal.Produto}
                    Mensagem.CodErro.Text = ex.Message
                    Mensagem.ShowDialog()
                End Try
            End If
            DtsEnc.Clear()
        End Using

        ' Service lines join ReqEncCompra on ItmEncSrv rather than ItmEncArt and have no article
        ' master, so only the free-text description and request number are read.
        StrSql = "SELECT ReqEncItem.ItmEncSrv, ReqEncItem.DscAptReg, ReqCompra.NroReqCmp," &
            " ReqEncItem.CodSistem, ReqEncItem.FlgTipEnt, ReqEncItem.CodCenCst, ReqEncItem.CodCliNte" &
          " FROM ((ReqEncItem LEFT JOIN ReqEncCompra ON ReqEncItem.UltRqcEnc = ReqEncCompra.UltRqcEnc" &
            " AND ReqEncCompra.ItmEncSrv = ReqEncItem.ItmEncSrv)" &
            " LEFT JOIN ReqCompra ON ReqEncCompra.UltReqCmp = ReqCompra.UltReqCmp)" &
          " WHERE ReqEncItem.CodTipReg = 'O' AND ReqEncItem.UltRqcEnc = " & CodIntEncomenda & " ORDER BY ReqEncItem.ItmEncSrv"

        'Servicos e outras
        Using DtsEnc As DataSet = Funções.BDSelect(StrSql)
            If DtsEnc.Tables.Count <> 0 Then
                Try
                    For Each DtrReq As DataRow In DtsEnc.Tables(0).Rows
                        If Not DtrReq.IsNull("ItmEncSrv") Then
                            Dim SrvEnc As New ListViewItem() With {.Text = CInt(DtrReq("ItmEncSrv")).ToString("00")}
                            ' Only the first line of the trimmed description is shown. For
                            ' example, "Repair pump" + NewLine + "details" becomes "Repair pump".
                            ' Trimming first drops a leading newline so it does not produce an
                            ' empty cell.
                            DscAptReg = If(Not DtrReq.IsNull("DscAptReg"), DtrReq("DscAptReg"), "")
                            If DscAptReg.Trim.Contains(Environment.NewLine) Then
                                SrvEnc.SubItems.Add(DscAptReg.Trim.Substring(0, DscAptReg.Trim.IndexOf(Environment.NewLine)))
                            Else
                                SrvEnc.SubItems.Add(DscAptReg.Trim)
                            End If
                            SrvEnc.SubItems.Add(If(Not DtrReq.IsNull("NroReqCmp"), DtrReq("NroReqCmp"), ""))
                            SrvEnc.SubItems.Add("") 'UtlSrvEnc
                            'SubItems Campos Ocultos
                            SrvEnc.SubItems.Add("") 'PrvTrfSrv
                            SrvEnc.SubItems.Add("") 'CusTrfSrv
                            SrvEnc.SubItems.Add("") 'ObsTrfArt
                            SrvEnc.SubItems.Add("") 'ObsRecSrv
                            SrvEnc.ImageIndex = 0
                            ' False marks this as a service line for the access check. As with
                            ' articles, rows that fail the check stay visible in grey.
                            If Not VerificarAcessosUtilizador(DtrReq, False) Then
                                SrvEnc.ForeColor = Color.Gray
                            End If

                            OutrosEnc.Add(SrvEnc)
                        End If
                    Next

                    LVOutrosEnc.Items.AddRange(OutrosEnc.ToArray())
                Catch ex As Exception
                    Dim Mensagem As New Erro With {.Produto = Principal.Produto}
                    Mensagem.CodErro.Text = ex.Message
                    Mensagem.ShowDialog()
                End Try
            End If
            DtsEnc.Clear()
        End Using

        ' Columns are sized after the items exist and while updates are still suspended.
        Funções.RedimListView(LVArtigosEnc)
        If LVArtigosEnc.Items.Count <> 0 Then
            LVArtigosEnc.Items(0).Selected = True
            LVArtigosEnc.Items(0).Focused = True
            LVArtigosEnc.Items(0).EnsureVisible()
        End If
        LVArtigosEnc.EndUpdate()
        ' Clearing the local list leaves the items that were already added in the view untouched.
        ArtigosEnc.Clear()

        Funções.RedimListView(LVOutrosEnc)
        If LVOutrosEnc.Items.Count <> 0 Then
            LVOutrosEnc.Items(0).Selected = True
            LVOutrosEnc.Items(0).Focused = True
            LVOutrosEnc.Items(0).EnsureVisible()
        End If
        LVOutrosEnc.EndUpdate()
        OutrosEnc.Clear()
    End Sub

    ''' <summary>
    ''' Loads the supplier quotes for the order into LVConsultas and the three supplier combos, then
    ''' restores the supplier held in CodIntFornecedor.
    ''' </summary>
    Public Sub CarregarEncConsultas()
        Dim StrSql As String = String.Empty
        Dim ListConsultas As New List(Of ListViewItem)
        Dim DscEnt As String = String.Empty
        Dim Consultas As ListViewItem

        ' Fornecedores and the combos are rebuilt together. CBFornecedor gets a leading blank
        ' entry, so its indices are one higher than those of Fornecedores, while CBConsultaArt and
        ' CBConsultasOutros have no blank and line up directly.
        Fornecedores.Clear()

        CBFornecedor.Items.Clear()
        CBFornecedor.Items.Add("")
        CBConsultaArt.Items.Clear()
        CBConsultasOutros.Items.Clear()

        LVConsultas.Items.Clear()
        LVConsultas.BeginUpdate()

        'Consultas
        StrSql = "SELECT ReqEncConsultas.CodForNcd, Forneced.NomFtsFcd, ReqEncConsultas.VlrTotArt," &
            " ReqEncConsultas.VlrTotSrv, ReqEncConsultas.VlrConsul" &
          " FROM (ReqEncConsultas LEFT JOIN Forneced ON ReqEncConsultas.CodForNcd = Forneced.CodForNcd)" &
          " WHERE ReqEncConsultas.UltRqcEnc = " & CodIntEncomenda & " AND Forneced.CodTipEnt = 'F' ORDER BY ReqEncConsultas.CodForNcd"
        ' The condition on Forneced.CodTipEnt also drops quote rows that have no matching Forneced
        ' record, because a null there fails the comparison.
        Using DtsCns As DataSet = Funções.BDSelect(StrSql)
            If DtsCns.Tables.Count <> 0 Then
                Try
                    For Each DtrCns As DataRow In DtsCns.Tables(0).Rows
                        ' Each accepted row is appended to Fornecedores, the view and all three
                        ' combos in the same order, which keeps their positions in step.
                        If Not DtrCns.IsNull("CodForNcd") AndAlso DtrCns("CodForNcd") <> "" Then
                            Fornecedores.Add(DtrCns("CodForNcd"))

                            Consultas = New ListViewItem With {.Tag = DtrCns("CodForNcd")}
                            ' Code "F001" with name "Alfa" gives "F001 - Alfa". A null or empty
                            ' name gives just "F001".
                            DscEnt = DtrCns("CodForNcd") &
                                     If(Not DtrCns.IsNull("NomFtsFcd") AndAlso DtrCns("NomFtsFcd") <> "", " - " & DtrCns("NomFtsFcd"), "")
                            Consultas.Text = DscEnt
                            CBFornecedor.Items.Add(DscEnt)
                            CBConsultaArt.Items.Add(DscEnt)
                            CBConsultasOutros.Items.Add(DscEnt)
                            'Artigos
                            If Not DtrCns.IsNull("VlrTotArt") Then
                                ' The text is the ToDecimal form of the value, while the subitem
                                ' Tag keeps the raw Double. A null value gives empty text and an
                                ' empty-string Tag, so anything reading these Tags gets either a
                                ' Double or "". The indexes 1 to 3 are valid because index 0 is
                                ' the item's own text.
                                Consultas.SubItems.Add(CDbl(DtrCns("VlrTotArt")).ToDecimal)
                                Consultas.SubItems(1).Tag = CDbl(DtrCns("VlrTotArt"))
                            Else
                                Consultas.SubItems.Add("")
                                Consultas.SubItems(1).Tag = ""
                            End If
                            'Servicos
                            If Not DtrCns.IsNull("VlrTotSrv") Then
                                Consultas.SubItems.Add(CDbl(DtrCns("VlrTotSrv")).ToDecimal)
                                Consultas.SubItems(2).Tag = CDbl(DtrCns("VlrTotSrv"))
                            Else
                                Consultas.SubItems.Add("")
                                Consultas.SubItems(2).Tag = ""
                            End If
                            'Outros
                            If Not DtrCns.IsNull("VlrConsul") Then
                                Consultas.SubItems.Add(CDbl(DtrCns("VlrConsul")).ToDecimal)
                                Consultas.SubItems(3).Tag = CDbl(DtrCns("VlrConsul"))
                            Else
                                Consultas.SubItems.Add("")
                                Consultas.SubItems(3).Tag = ""
                            End If

                            ListConsultas.Add(Consultas)
                        End If
                    Next

                    LVConsultas.Items.AddRange(ListConsultas.ToArray())
                Catch ex As Exception
                    Dim Mensagem As New Erro With {.Produto = Principal.Produto}
                    Mensagem.CodErro.Text = ex.Message
                    Mensagem.ShowDialog()
                End Try
            End If
            DtsCns.Clear()
        End Using

        'Fornecedor Escolhido
        Funções.RedimListView(LVConsultas)
        ' With Fornecedores = {"F001","F002"} and CodIntFornecedor = "F002", IndexOf returns 1 and
        ' the combo index becomes 2, skipping the blank entry. CarregarConsulta runs only when the
        ' supplier is found.
        If Fornecedores.IndexOf(CodIntFornecedor) <> -1 Then
            CBFornecedor.SelectedIndex = Fornecedores.IndexOf(CodIntFornecedor) + 1
            CarregarConsulta(CodIntFornecedor)
        End If
        ' The row is found by comparing Tag with CodIntFornecedor. If no row matches, the first
        ' row is selected instead.
        Dim EncFornecedor As ListViewItem = LVConsultas.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = CodIntFornecedor)
        If EncFornecedor IsNot Nothing Then
            EncFornecedor.Selected = True
            EncFornecedor.Focused = True
            EncFornecedor.EnsureVisible()
        Else
            If LVConsultas.Items.Count <> 0 Then
                LVConsultas.Items(0).Selected = True
                LVConsultas.Items(0).Focused = True
                LVConsultas.Items(0).EnsureVisible()
            End If
        End If
        LVConsultas.EndUpdate()
    End Sub

    ''' <summary>
    ''' Loads the order's extra cost lines, each with a description, value and percentage, into
    ''' LVCustos in line-number order.
    ''' </summary>
    Public Sub CarregarEncCustos()
        Dim StrSql As String
        Dim ListCustos As New List(Of ListViewItem)
        Dim Custos As ListViewItem

        LVCustos.Items.Clear()
        LVCustos.BeginUpdate()

        StrSql = "SELECT ItmRqcCst, DscRqcCst, VlrRqcCst, PctRqcCst FROM ReqEncCustos WHERE UltRqcEnc = " & CodIntEncomenda &
            " ORDER BY ItmRqcCst"
        Using DtsCst As DataSet = Funções.BDSelect(StrSql)
            If DtsCst.Tables.Count <> 0 Then
                Try
                    For Each DtrCst As DataRow In DtsCst.Tables(0).Rows
                        If Not DtrCst.IsNull("ItmRqcCst") Then
                            Custos = New ListViewItem() With {.Text = CInt(DtrCst("ItmRqcCst")).ToString("00")}
                            Custos.SubItems.Add(If(Not DtrCst.IsNull("DscRqcCst"), DtrCst("DscRqcCst"), ""))
                            ' A null value or percentage is shown as the ToDecimal form of 0, not
                            ' as a blank cell.
                            Custos.SubItems.Add(CDbl(If(Not DtrCst.IsNull("VlrRqcCst"), DtrCst("VlrRqcCst"), 0)).ToDecimal)
                            Custos.SubItems.Add(CDbl(If(Not DtrCst.IsNull("PctRqcCst"), DtrCst("PctRqcCst"), 0)).ToDecimal)

                            ListCustos.Add(Custos)
                        End If
                    Next

                    LVCustos.Items.AddRange(ListCustos.ToArray())
                Catch ex As Exception
                    Dim Mensagem As New Erro With {.Produto = Principal.Produto}
                    Mensagem.CodErro.Text = ex.Message
                    Mensagem.ShowDialog()
                End Try
            End If
            DtsCst.Clear()
        End Using

        Funções.RedimListView(LVCustos)
        If LVCustos.Items.Count <> 0 Then
            LVCustos.Items(0).Selected = True
            LVCustos.Items(0).Focused = True
            LVCustos.Items(0).EnsureVisible()
        End If
        LVCustos.EndUpdate()
    End Sub

    ''' <summary>
    ''' Lists the document names linked to the order. The query has no ORDER BY, so rows appear in
    ''' whatever order the database returns them.
    ''' </summary>
    Public Sub CarregarEncDocumentos()
        Dim StrSql As String
        Dim ListDocs As New List(Of ListViewItem)
        Dim DocMto As ListViewItem

        LVDocumentos.Items.Clear()
        LVDocumentos.BeginUpdate()

        StrSql = "SELECT NomDocMto FROM LinksReqEnc WHERE UltRqcEnc = " & CodIntEncomenda
        Using DtsDoc As DataSet = Funções.BDSelect(StrSql)
            If DtsDoc.Tables.Count <> 0 Then
                Try
                    For Each DtrDoc As DataRow In DtsDoc.Tables(0).Rows
                        ' Null and empty names are skipped, so blank rows never reach the view.
                        If Not DtrDoc.IsNull("NomDocMto") AndAlso DtrDoc("NomDocMto") <> "" Then
                            DocMto = New ListViewItem() With {.Text = DtrDoc("NomDocMto")}
                            ListDocs.Add(DocMto)
                        End If
                    Next

                    LVDocumentos.Items.AddRange(ListDocs.ToArray())
                Catch ex As Exception
                    Dim Mensagem As New Erro With {.Produto = Principal.Produto}
                    Mensagem.CodErro.Text = ex.Message
                    Mensagem.ShowDialog()
                End Try
            End If
            DtsDoc.Clear()
        End Using

        Funções.RedimListView(LVDocumentos)
        If LVDocumentos.Items.Count <> 0 Then
            LVDocumentos.Items(0).Selected = True
            LVDocumentos.Items(0).Focused = True
            LVDocumentos.Items(0).EnsureVisible()
        End If
        LVDocumentos.EndUpdate()
    End Sub

    ''' <summary>
    ''' Loads the order's additional notes. The view gets a running number and the note description,
    ''' and NotasAdc gets the full note text under the same number.
    ''' </summary>
    Public Sub CarregarEncNotasAdicionais()
        Dim StrSql As String
        Dim ListNotasAdc As New List(Of ListViewItem)
        ' The counter advances only for accepted rows, so numbering stays contiguous. If the
        ' second of three rows has no UltNotEnc, the other two are numbered "001" and "002".
        Dim NroNotaAdc As Integer = 1
        Dim NotaItem As ListViewItem

        LVNotasAdc.Items.Clear()
        LVNotasAdc.BeginUpdate()

        ' The note editor is cleared and locked, so no stale text stays editable until a note is
        ' chosen again.
        NotasAdc.Clear()
        DscNotaAdc.Text = ""
        DscNotaAdc.ReadOnly = True

        StrSql = "SELECT ReqEncNotasAdc.UltNotEnc, NotasEnc.DscNotEnc, ReqEncNotasAdc.TxtNotEnc" &
            " FROM (ReqEncNotasAdc LEFT JOIN NotasEnc ON ReqEncNotasAdc.UltNotEnc = NotasEnc.UltNotEnc)" &
            " WHERE ReqEncNotasAdc.UltRqcEnc = " & CodIntEncomenda & " ORDER BY ReqEncNotasAdc.NroNotEnc"

        Using DtsEnc As DataSet = Funções.BDSelect(StrSql)
            If DtsEnc.Tables.Count <> 0 Then
                Try
                    For Each DtrNotas As DataRow In DtsEnc.Tables(0).Rows
                        If Not DtrNotas.IsNull("UltNotEnc") Then
                            NotaItem = New ListViewItem() With {.Tag = DtrNotas("UltNotEnc")}
                            NotaItem.Text = NroNotaAdc.ToString("000")
                            NotaItem.SubItems.Add(If(Not DtrNotas.IsNull("DscNotEnc"), DtrNotas("DscNotEnc"), ""))
                            ListNotasAdc.Add(NotaItem)

                            ' NroNotaAdc here equals the number shown in the item text, which
                            ' links each view row to its NotaAdc entry, along with the shared
                            ' UltNotEnc key.
                            Dim NotaInterna As New NotaAdc With {.CodIntNotaAdc = DtrNotas("UltNotEnc")}
                            NotaInterna.NroNotaAdc = NroNotaAdc
                            NotaInterna.TxtNotaAdc = If(Not DtrNotas.IsNull("TxtNotEnc"), DtrNotas("TxtNotEnc"), "")
                            NotasAdc.Add(NotaInterna)

                            NroNotaAdc += 1
                        End If
                    Next

                    LVNotasAdc.Items.AddRange(ListNotasAdc.ToArray())
                Catch ex As Exception
                    Dim Mensagem As New Erro With {.Produto = Principal.Produto}
                    Mensagem.CodErro.Text = ex.Message
                    Mensagem.ShowDialog()
                End Try
            End If
            DtsEnc.Clear()
        End Using

        Funções.RedimListView(LVNotasAdc)
        ' The order follows the view's configured Sorting or ListViewItemSorter. Three-digit
        ' padding keeps text order equal to numeric order up to 999. The first row is selected
        ' only after sorting.
        LVNotasAdc.Sort()

        If LVNotasAdc.Items.Count <> 0 Then
            LVNotasAdc.Items(0).Selected = True
            LVNotasAdc.Items(0).Focused = True
            LVNotasAdc.Items(0).EnsureVisible()
        End If
        LVNotasAdc.EndUpdate()
    End Sub

End Class
