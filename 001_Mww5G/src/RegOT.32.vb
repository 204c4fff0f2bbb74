' CarregarPedido fills the work-order form from the linked request held in LinkPedido. It copies
' the request's header fields into the controls and runs the lookup loaders for object, system,
' cost centre or client, specialty or supplier, responsible, organ, symptom and cause. It also
' adds one summary row for the request to LVPedidos. When the request has a budget, its forecast
' lines are inserted into PrevisaoPlan and its budget document links into LinksOts, and each
' inserted row is shown in the matching list. The request's own document links are always copied
' the same way; then the lists are sorted, the cost totals are shown and CalcularCustos runs.
Imports System.Web.Mail
Imports ObsaRen.Functions
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Windows.Forms.DataVisualization.Charting
Imports ObjectListView
Imports System.Net.Mail
Imports ObsaRen
Partial Public Class RegOT
    Inherits Form

    ''' <summary>
    ''' Alterar is False from the start until the final step, so any code that reads it sees the
    ''' form as not being edited while it is being filled.
    ''' </summary>
    Public Sub CarregarPedido()
        Dim BD As String = String.Empty
        Dim Param As New PedidosManParam
        Dim CodOrg As String = String.Empty
        Dim li As ListViewItem
        Dim dr As DataRow
        ' These are running totals of labour hours and of labour, material and other costs, summed
        ' only from forecast rows that were inserted successfully.
        Dim CustoMdO, CustoMat, CustoEsp, HHEs As Double
        CustoMdO = 0 : CustoMat = 0 : CustoEsp = 0 : HHEs = 0
        Alterar = False
        VerificarCalibraPTS(CodOT.Tag, LinkPedido.NroPedido)
        DescricaoOT.Text = LinkPedido.TitPedido
        ' The organ code is captured before the other loaders run and is written back at the organ
        ' step only if Orgao is enabled; otherwise the organ field is blanked.
        CodOrg = CodOrgao.Tag
        CarregarObjecto()
        CarregarSistema()
        ' The same code in CodCenCusto.Tag is read as a cost-centre code or a client code
        ' depending on CenCusto.Tag; with any other tag neither loader runs.
        If CenCusto.Tag = "CenCusto" Then
            RegCentroCusto.CodCenCusto = CodCenCusto.Tag
            CarregarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            RegCliente.CodCliente = CodCenCusto.Tag
            CarregarCliente()
        End If
        VerificarEntidade()
        ' Interno and Externo decide whether CodEspecialidade.Tag holds a specialty or a supplier
        ' code; if neither is checked nothing is loaded.
        If Interno.Checked Then
            RegEspecialidade.CodEspecialidade = CodEspecialidade.Tag
            CarregarEspecialidade()
        ElseIf Externo.Checked Then
            RegFornecedor.CodFornecedor = CodEspecialidade.Tag
            CarregarFornecedor()
        End If
        VerificarEquipaExecucao()
        If Not String.IsNullOrEmpty(LinkPedido.Interventor) Then
            CarregarResponsavel(LinkPedido.Interventor)
            ' The combo index is one higher than the ListaResp index, so the responsible at list
            ' position 2 selects combo entry 3; if the interventor is not in ListaResp the
            ' selection is left alone.
            If ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = LinkPedido.Interventor) IsNot Nothing Then CBResponsavel.SelectedIndex = ListaResp.IndexOf(ListaResp.FirstOrDefault(Function(X) X.CodFuncionario = LinkPedido.Interventor)) + 1
        End If
        TDMPrevisto.Text = LinkPedido.TDM
        ' A Date compared with Nothing is DateTime.MinValue, so this branch runs only when a
        ' request date was set. The scheduled start equals the request time, and the scheduled end
        ' adds TDM hours: 08:00 with TDM 2.5 gives 10:30.
        If LinkPedido.DatPedido <> Nothing Then
            DataPedido.DateValue = LinkPedido.DatPedido.ToString(DateFormat)
            HoraPedido.Text = LinkPedido.DatPedido.ToString("HH:mm")
            DataProgramado.DateValue = LinkPedido.DatPedido.ToString(DateFormat)
            HoraProgramado.Text = LinkPedido.DatPedido.ToString("HH:mm")
            Try
                DataProgFim.DateValue = LinkPedido.DatPedido.AddHours(LinkPedido.TDM).ToString(DateFormat)
                HoraProgFim.Text = LinkPedido.DatPedido.AddHours(LinkPedido.TDM).ToString("HH:mm")
            Catch ex As Exception
                DataProgFim.DateValue = LinkPedido.DatPedido.ToString(DateFormat)
                HoraProgFim.Text = LinkPedido.DatPedido.ToString("HH:mm")
            End Try
        Else
            ' With no request date, all six date and time fields are cleared.
            DataPedido.DateValue = ""
            HoraPedido.Text = ""
            DataProgramado.DateValue = ""
            HoraProgramado.Text = ""
            DataProgFim.DateValue = ""
            HoraProgFim.Text = ""
        End If
        ' A RegPedido of -1 is shown as blank instead of a number.
        RegProgramado.Text = If(LinkPedido.RegPedido <> -1, FormatarNumero(LinkPedido.RegPedido), "")
        If Orgao.Enabled Then
            CodOrgao.Tag = CodOrg
            CarregarOrgao()
        Else
            CodOrgao.Tag = ""
            CodOrgao.Text = ""
        End If
        CarregarSintoma()
        CarregarCausa()

        TarefasP.Text = LinkPedido.DscPedido
        Param = Propriedades.PedidosManParam
        ' The summary row holds the number, FunPedido, the title, the object and cost centre or
        ' client, the date, the urgency text and the state text.
        li = New ListViewItem With {.Text = LinkPedido.NroPedido}
        li.SubItems.Add(LinkPedido.FunPedido)
        li.SubItems.Add(LinkPedido.TitPedido)
        If CenCusto.Tag = "CenCusto" Then
            ' When an object code is present its text is prefixed, as "object / cost centre".
            li.SubItems.Add(If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto & " / " & RegCentroCusto.Texto, RegCentroCusto.Texto))
        ElseIf CenCusto.Tag = "Cliente" Then
            li.SubItems.Add(If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto & " / " & RegCliente.Texto, RegCliente.Texto))
        End If
        li.SubItems.Add(If(LinkPedido.DatPedido = Nothing, "", LinkPedido.DatPedido.ToString(DateFormat)))

        ' HSLAPed is the SLA window in hours for urgency grades 0 to 2; grade 3 sets none and
        ' leaves it at 0, which is why grade 3 is tested first under state "A".
        Dim HSLAPed As Double
        Select Case LinkPedido.GrauUrgencia
            Case 0
                li.SubItems.Add(Param.GrauUrgencia01)
                HSLAPed = Param.PedidosEmergentes
            Case 1
                li.SubItems.Add(Param.GrauUrgencia02)
                HSLAPed = Param.PedidosUrgentes
            Case 2
                li.SubItems.Add(Param.GrauUrgencia03)
                HSLAPed = Param.PedidosNormais
            Case 3
                li.SubItems.Add(Param.GrauUrgencia04)
        End Select

        li.Tag = LinkPedido.EstPedido
        ' The state letter selects the localized state text and the icon; states N, T and H are
        ' also greyed.
        Select Case LinkPedido.EstPedido
            Case "P"
                li.SubItems.Add(LoadString("F1668"))
                li.ImageIndex = 0
            Case "O"
                li.SubItems.Add(LoadString("F2215"))
                li.ImageIndex = 8
            Case "A"
                li.SubItems.Add(LoadString("F1669"))
                If LinkPedido.GrauUrgencia = 3 Then
                    li.ImageIndex = 1
                ElseIf Now <= LinkPedido.DatPedido.AddHours(HSLAPed * 0.8) Then
                    li.ImageIndex = 1
                ElseIf Now > LinkPedido.DatPedido.AddHours(HSLAPed * 0.8) And Now <= LinkPedido.DatPedido.AddHours(HSLAPed) Then
                    li.ImageIndex = 2
                Else
                    li.ImageIndex = 3
                End If
            Case "N"
                li.SubItems.Add(LoadString("F1670"))
                li.ForeColor = Color.Gray
                li.ImageIndex = 4
            Case "E"
                li.SubItems.Add(LoadString("F1671"))
                li.ImageIndex = 5
            Case "T"
                li.SubItems.Add(LoadString("F1672"))
                li.ForeColor = Color.Gray
                li.ImageIndex = 6
            Case "H"
                li.SubItems.Add(LoadString("F1673"))
                li.ForeColor = Color.Gray
                li.ImageIndex = 7
        End Select
        ' The row is selected and focused before it is added to LVPedidos.
        li.Selected = True
        li.Focused = True
        LVPedidos.Items.Add(li)
        ' Removing the sorters means the rows added below are appended unsorted. Each list gets
        ' its sorter back and is sorted once at the end.
        LVPMaoObra.Items.Clear()
        LVPMaoObra.ListViewItemSorter = Nothing
        LVPMateriais.Items.Clear()
        LVPMateriais.ListViewItemSorter = Nothing
        LVPOutros.Items.Clear()
        LVPOutros.ListViewItemSorter = Nothing
        LVPDocumentos.Items.Clear()
        LVPDocumentos.ListViewItemSorter = Nothing
        ' Forecast lines and budget document links are copied only for requests that carry a
        ' budget.
        If LinkPedido.Orcamento Then
            ' The LEFT JOIN keeps forecast rows that have no article. DscMestreArtigos(Idioma)
            ' picks the article description column for the current language, and FixString escapes
            ' the request number inside the quoted literal.
            BD = "SELECT PrevisaoPTs.CodTipReg, PrevisaoPTs.CodEspCld, PrevisaoPTs.NroHorPrv, PrevisaoPTs.CstEspCld, PrevisaoPTs.CodArtigo, " & DscMestreArtigos(Idioma) &
                ", PrevisaoPTs.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoPTs.CstArtigo, PrevisaoPTs.CodSrvico, PrevisaoPTs.DscSrvico, PrevisaoPTs.CodForNcd, PrevisaoPTs.ValAptPrv, PrevisaoPTs.CodConta_ " &
                " FROM (PrevisaoPTs LEFT JOIN MestreArtigos ON PrevisaoPTs.CodArtigo = MestreArtigos.CodArtigo) WHERE PrevisaoPTs.NroPedTrb = '" & FixString(LinkPedido.NroPedido) & "'"
            Using ds As DataSet = BDSelect(BD)
                If ds.Tables.Count <> 0 Then
                    Try
                        For Each dr In ds.Tables(0).Rows
                            ' A fresh forecast code is computed for each row before its insert. A
                            ' result of -1 skips the row.
                            Dim NPrev As Integer = CalcularCódigoPrevisãoOT()
                            Dim TipReg As String = If(Not dr.IsNull("CodTipReg"), dr("CodTipReg").ToString.ToUpper, "")
                            ' Only types H (labour), M (materials) and O (others) are copied;
                            ' other type codes are ignored.
                            If NPrev <> -1 AndAlso (TipReg = "H" Or TipReg = "M" Or TipReg = "O") Then
                                ' ParamI(13) gives 14 parameters, one per PrevisaoPlan column.
                                ' Null source values become "" for text and 0 for numbers.
                                Dim ParamI(13) As Param
                                ParamI(0).Campo = "UltAptPrv" : ParamI(0).Tipo = DbType.Double : ParamI(0).Valor = NPrev
                                ParamI(1).Campo = "CodOrdClb" : ParamI(1).Tipo = DbType.String : ParamI(1).Valor = CodOT.Tag
                                ParamI(2).Campo = "CodTipReg" : ParamI(2).Tipo = DbType.String : ParamI(2).Valor = TipReg
                                ParamI(3).Campo = "CodEspCld" : ParamI(3).Tipo = DbType.String : ParamI(3).Valor = If(Not dr.IsNull("CodEspCld"), dr("CodEspCld"), "")
                                ParamI(4).Campo = "NroHorPrv" : ParamI(4).Tipo = DbType.Double : ParamI(4).Valor = If(Not dr.IsNull("NroHorPrv"), dr("NroHorPrv"), 0)
                                ParamI(5).Campo = "CstEspCld" : ParamI(5).Tipo = DbType.Double : ParamI(5).Valor = If(Not dr.IsNull("CstEspCld"), dr("CstEspCld"), 0)
                                ParamI(6).Campo = "CodArtigo" : ParamI(6).Tipo = DbType.String : ParamI(6).Valor = If(Not dr.IsNull("CodArtigo"), dr("CodArtigo"), "")
                                ParamI(7).Campo = "QtdArtigo" : ParamI(7).Tipo = DbType.Double : ParamI(7).Valor = If(Not dr.IsNull("QtdArtigo"), dr("QtdArtigo"), 0)
                                ParamI(8).Campo = "CstArtigo" : ParamI(8).Tipo = DbType.Double : ParamI(8).Valor = If(Not dr.IsNull("CstArtigo"), dr("CstArtigo"), 0)
                                ParamI(9).Campo = "CodSrvico" : ParamI(9).Tipo = DbType.String : ParamI(9).Valor = If(Not dr.IsNull("CodSrvico"), dr("CodSrvico"), "")
                                ParamI(10).Campo = "DscSrvico" : ParamI(10).Tipo = DbType.String : ParamI(10).Valor = If(Not dr.IsNull("DscSrvico"), dr("DscSrvico"), "")
                                ParamI(11).Campo = "CodForNcd" : ParamI(11).Tipo = DbType.String : ParamI(11).Valor = If(Not dr.IsNull("CodForNcd"), dr("CodForNcd"), "")
                                ParamI(12).Campo = "ValAptPrv" : ParamI(12).Tipo = DbType.Double : ParamI(12).Valor = If(Not dr.IsNull("ValAptPrv"), dr("ValAptPrv"), 0)
                                ParamI(13).Campo = "CodConta_" : ParamI(13).Tipo = DbType.String : ParamI(13).Valor = If(Not dr.IsNull("CodConta_"), dr("CodConta_"), "")

                                ' A list row is added only when the insert succeeds, so the lists
                                ' show only what was written. The tag keeps the new forecast code.
                                If BDInserir("PrevisaoPlan", ParamI) Then
                                    li = New ListViewItem With {.Tag = NPrev, .Text = ""}
                                    ' Labour shows the specialty, hours, value and account. The
                                    ' cost total takes ValAptPrv as stored rather than hours times
                                    ' CstEspCld.
                                    If TipReg = "H" Then
                                        li.SubItems.Add(If(Not dr.IsNull("CodEspCld"), dr("CodEspCld"), ""))
                                        HHEs += CDbl(If(Not dr.IsNull("NroHorPrv"), dr("NroHorPrv"), 0))
                                        li.SubItems.Add(CDbl(If(Not dr.IsNull("NroHorPrv"), dr("NroHorPrv"), 0)).ToDecimal)
                                        CustoMdO += CDbl(If(Not dr.IsNull("ValAptPrv"), dr("ValAptPrv"), 0))
                                        li.SubItems.Add(CDbl(If(Not dr.IsNull("ValAptPrv"), dr("ValAptPrv"), 0)).ToDecimal)
                                        li.SubItems.Add(If(Not dr.IsNull("CodConta_"), dr("CodConta_"), ""))
                                        LVPMaoObra.Items.Add(li)
                                    ElseIf TipReg = "M" Then
                                        li.SubItems.Add(If(Not dr.IsNull("CodArtigo"), dr("CodArtigo"), ""))
                                        li.SubItems.Add(DscMestreArtigos(dr, Idioma, False))
                                        li.SubItems.Add(CDbl(If(Not dr.IsNull("QtdArtigo"), dr("QtdArtigo"), 0)).ToDecimal)
                                        li.SubItems.Add(If(Not dr.IsNull("UndArtigo"), dr("UndArtigo"), ""))
                                        CustoMat += CDbl(If(Not dr.IsNull("ValAptPrv"), dr("ValAptPrv"), 0))
                                        li.SubItems.Add(CDbl(If(Not dr.IsNull("ValAptPrv"), dr("ValAptPrv"), 0)).ToDecimal)
                                        li.SubItems.Add(If(Not dr.IsNull("CodConta_"), dr("CodConta_"), ""))
                                        LVPMateriais.Items.Add(li)
                                    ElseIf TipReg = "O" Then
                                        li.SubItems.Add(If(Not dr.IsNull("CodSrvico"), dr("CodSrvico"), ""))
                                        li.SubItems.Add(If(Not dr.IsNull("CodForNcd"), dr("CodForNcd"), ""))
                                        li.SubItems.Add(If(Not dr.IsNull("DscSrvico"), dr("DscSrvico"), ""))
                                        CustoEsp += CDbl(If(Not dr.IsNull("ValAptPrv"), dr("ValAptPrv"), 0))
                                        li.SubItems.Add(CDbl(If(Not dr.IsNull("ValAptPrv"), dr("ValAptPrv"), 0)).ToDecimal)
                                        li.SubItems.Add(If(Not dr.IsNull("CodConta_"), dr("CodConta_"), ""))
                                        LVPOutros.Items.Add(li)
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        Dim FrmErro As New Erro
                        FrmErro.Produto = Principal.Produto
                        FrmErro.CodErro.Text = ex.Message
                        FrmErro.ShowDialog()
                    End Try
                End If
                ds.Clear()
            End Using

            ' Budget document links from LinksOrcPTs are copied into LinksOts for this work order
            ' as non-URL documents with FlgImpDef "N" and CodTipDoc "P".
            BD = "SELECT NomDocMto FROM LinksOrcPTs WHERE NroPedTrb = '" & FixString(LinkPedido.NroPedido) & "'"
            Using ds As DataSet = BDSelect(BD)
                If ds.Tables.Count <> 0 Then
                    Try
                        For Each dr In ds.Tables(0).Rows
                            ' Null or empty document names are skipped.
                            If Not dr.IsNull("NomDocMto") AndAlso dr("NomDocMto") <> "" Then
                                Dim PParam(5) As Param
                                PParam(0).Campo = "CodOrdClb" : PParam(0).Tipo = DbType.String : PParam(0).Valor = CodOT.Tag
                                PParam(1).Campo = "CodDocMto" : PParam(1).Tipo = DbType.String : PParam(1).Valor = ""
                                PParam(2).Campo = "URLDocMto" : PParam(2).Tipo = DbType.Boolean : PParam(2).Valor = False
                                PParam(3).Campo = "NomDocMto" : PParam(3).Tipo = DbType.String : PParam(3).Valor = dr("NomDocMto")
                                PParam(4).Campo = "FlgImpDef" : PParam(4).Tipo = DbType.String : PParam(4).Valor = "N"
                                PParam(5).Campo = "CodTipDoc" : PParam(5).Tipo = DbType.String : PParam(5).Valor = "P"

                                If BDInserir("LinksOts", PParam) Then
                                    ' The tag code is read only after the insert succeeds. The
                                    ' same value becomes UltAptDoc in Documentos, which ties the
                                    ' list row to its in-memory entry.
                                    li = New ListViewItem With {.Tag = CalcularCódigoLinksDocumentos("LinksOts"), .Text = ""}
                                    li.SubItems.Add("")
                                    li.SubItems.Add(dr("NomDocMto"))
                                    li.Checked = False
                                    li.SubItems.Add(LoadString("F0068"))
                                    LVPDocumentos.Items.Add(li)
                                    Documentos.Add(New URLDoc With {.UltAptDoc = li.Tag, .CodDocMto = "", .URLDocMto = False, .NomDocMto = dr("NomDocMto")})
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        Dim FrmErro As New Erro
                        FrmErro.Produto = Principal.Produto
                        FrmErro.CodErro.Text = ex.Message
                        FrmErro.ShowDialog()
                    End Try
                End If
                ds.Clear()
            End Using
        End If
        ' The request's own document links in LinksPTs are copied whether or not there is a
        ' budget, using the same insert and list pattern as the budget links.
        BD = "SELECT NomDocMto FROM LinksPTs WHERE NroPedTrb = '" & FixString(LinkPedido.NroPedido) & "'"
        Using ds As DataSet = BDSelect(BD)
            If ds.Tables.Count <> 0 Then
                Try
                    For Each dr In ds.Tables(0).Rows
                        If Not dr.IsNull("NomDocMto") AndAlso dr("NomDocMto") <> "" Then
                            Dim PParam(5) As Param
                            PParam(0).Campo = "CodOrdClb" : PParam(0).Tipo = DbType.String : PParam(0).Valor = CodOT.Tag
                            PParam(1).Campo = "CodDocMto" : PParam(1).Tipo = DbType.String : PParam(1).Valor = ""
                            PParam(2).Campo = "URLDocMto" : PParam(2).Tipo = DbType.Boolean : PParam(2).Valor = False
                            PParam(3).Campo = "NomDocMto" : PParam(3).Tipo = DbType.String : PParam(3).Valor = dr("NomDocMto")
                            PParam(4).Campo = "FlgImpDef" : PParam(4).Tipo = DbType.String : PParam(4).Valor = "N"
                            PParam(5).Campo = "CodTipDoc" : PParam(5).Tipo = DbType.String : PParam(5).Valor = "P"

                            If BDInserir("LinksOts", PParam) Then
                                li = New ListViewItem With {.Tag = CalcularCódigoLinksDocumentos("LinksOts"), .Text = ""}
                                li.SubItems.Add("")
                                li.SubItems.Add(dr("NomDocMto"))
                                li.Checked = False
                                li.SubItems.Add(LoadString("F0068"))
                                LVPDocumentos.Items.Add(li)
                                Documentos.Add(New URLDoc With {.UltAptDoc = li.Tag, .CodDocMto = "", .URLDocMto = False, .NomDocMto = dr("NomDocMto")})
                            End If
                        End If
                    Next
                Catch ex As Exception
                    Dim FrmErro As New Erro
                    FrmErro.Produto = Principal.Produto
                    FrmErro.CodErro.Text = ex.Message
                    FrmErro.ShowDialog()
                End Try
            End If
            ds.Clear()
        End Using

        ' The sorter is attached again and the list is sorted once. The first row is selected,
        ' focused and scrolled into view when the list is not empty.
        With LVPMaoObra
            .ListViewItemSorter = CSPMaoObra
            .Sort()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        RedimListView(LVPMaoObra)

        With LVPMateriais
            .ListViewItemSorter = CSPMateriais
            .Sort()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        RedimListView(LVPMateriais)

        With LVPOutros
            .ListViewItemSorter = CSPOutros
            .Sort()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        RedimListView(LVPOutros)

        With LVPDocumentos
            .ListViewItemSorter = CSPDocumentos
            .Sort()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        RedimListView(LVPDocumentos)

        ' The totals are written to their fields before CalcularCustos runs. If no budget was
        ' copied, all four totals show zero.
        MobHHP.Text = HHEs.ToDecimal
        CustoPMaoObra.Text = CustoMdO.ToDecimal
        CustoPMateriais.Text = CustoMat.ToDecimal
        CustoPOutros.Text = CustoEsp.ToDecimal
        CalcularCustos()
        ' Only now is the form marked as editable again, after every control and list has been
        ' filled.
        Alterar = True
    End Sub

End Class
