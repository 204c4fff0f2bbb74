' Records a material cost line for an article by writing one row to the Cadap table from the
' form's controls, with each amount converted into both global and local currency through
' RegMoeda. It first validates the form and, when the costing mode requires it, creates a cost
' document. If the row is flagged as a warehouse exit, a matching exit is recorded, and the Cadap
' row is deleted again when that fails. The form's Tag then picks which calling form's list gets
' the new line and its print filters: cost items, articles, work-order records, project totals,
' warehouse movements or material requests. Afterwards it updates the cost document, applied
' articles, supplier data, order reception and material request, and queues a cost indicator for a
' background worker.
Partial Public Class RegArt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only after the Cadap insert and, when requested, the warehouse exit have both
    ''' succeeded. It returns False on failed validation, refused licence or access, a cost document
    ''' that was not created, a failed insert, or a failed warehouse exit.
    ''' </summary>
    Public Function IncluirRegisto() As Boolean
        Dim SQL As String = String.Empty
        ' Declared with upper bound 33, so it holds 34 parameters (0 to 33), one per Cadap column
        ' filled below.
        Dim pParamCada(33) As ObsaRen.Functions.Param

        ' These three totals are only used by the IncluirProjecto branch, where they are rebuilt
        ' from the database for the selected work order.
        Dim TotalReq As Double = 0
        Dim TotaisCompra As Double = 0
        Dim TotaisOutros As Double = 0

        ' Nothing is written unless ValidarDados passes, and the method then falls through to
        ' Return False.
        If ValidarDados() Then

            ' The check runs only while the cost document group is enabled, and its outcome is not
            ' tested here.
            If GBDocCusto.Enabled Then
                'Validar dados do documento de Custo
                VerificarDocumentoCusto()
            End If

            ' Or evaluates both sides, so a cost document is needed either in document cost mode
            ' or when the Custos module works per item.
            If Propriedades.TipoCusto = True Or (Principal.Modulo = "Custos" And Principal.TipoCusto = "Item") Then
                ' A new cost document is created only when none is held yet, so later
                ' registrations on the same form reuse CodIntDocCusto.
                If CodIntDocCusto = "" Then
                    'Verificar autorização para inserção de documento de custo... Se já não existir
                    If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                        'Verificar Acesso do Utilizador
                        If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                            ' IncluirDocCusto is expected to fill CodIntDocCusto, so the next line
                            ' treats an empty code as a failed creation and stops before any Cadap
                            ' row exists.
                            IncluirDocCusto()
                            If CodIntDocCusto = "" Then Return False
                            ' Once the document exists its description box is locked.
                            DscDocCusto.Enabled = False
                        Else
                            ' Access to CST001 was refused, so no document and no registration are
                            ' made.
                            Return False
                        End If
                    Else
                        ' The licence check failed, so no document and no registration are made.
                        Return False
                    End If
                End If
            End If

            'Parametros relativos à Cadap
            CodReg = Funções.CalcularCódigoRegisto()

            ' CodReg, computed just above, is stored as UltAptReg (parameter 27). It is the key
            ' later used to delete this row, tag the list items and build the print conditions.
            pParamCada(0).Campo = "CodTipReg"
            pParamCada(0).Tipo = DbType.String
            ' The type letter M is one of the four codes (H, M, O, U) summed by the project query
            ' further down, where M rows form the requisition total.
            pParamCada(0).Valor = "M"
            pParamCada(1).Campo = "CodGastos"
            pParamCada(1).Tipo = DbType.String
            ' This may be the document code created a few lines above or one carried over from an
            ' earlier registration.
            pParamCada(1).Valor = CodIntDocCusto
            pParamCada(2).Campo = "CodDocCst"
            pParamCada(2).Tipo = DbType.String
            pParamCada(2).Valor = CodDocumentoCusto
            pParamCada(3).Campo = "CodTipMov"
            pParamCada(3).Tipo = DbType.String
            ' Throughout these parameters, codes come from each control's Tag, while Text carries
            ' only what the user sees.
            pParamCada(3).Valor = CodDocCusto.Tag
            pParamCada(4).Campo = "CodRefere"
            pParamCada(4).Tipo = DbType.String
            pParamCada(4).Valor = RefDocumento.Text
            pParamCada(5).Campo = "CodForNcd"
            pParamCada(5).Tipo = DbType.String
            pParamCada(5).Valor = CodFornecedor.Tag
            pParamCada(6).Campo = "FlgArmaze"
            pParamCada(6).Tipo = DbType.Boolean
            ' The same checkbox also decides below whether a warehouse exit is recorded and how
            ' list rows are coloured.
            pParamCada(6).Valor = OPSaidaArmazem.Checked
            pParamCada(7).Campo = "DatAptReg"
            pParamCada(7).Tipo = DbType.DateTime
            ' The date and the time text are joined with a space into one value for the DateTime
            ' column.
            pParamCada(7).Valor = Data.DateValue & " " & Hora.Text
            pParamCada(8).Campo = "CodArtigo"
            pParamCada(8).Tipo = DbType.String
            pParamCada(8).Valor = CodArtigo.Tag
            pParamCada(9).Campo = "QtdArtigo"
            pParamCada(9).Tipo = DbType.Double
            pParamCada(9).Valor = Quantidade.Tag
            pParamCada(10).Campo = "CstArtigo"
            pParamCada(10).Tipo = DbType.Double
            ' The unit cost is stored twice, once converted to the global currency and once to the
            ' local currency, both from the registration currency RegMoeda.
            pParamCada(10).Valor = ConverterMoedaGlobal(CDbl(CustoUnitario.Tag), RegMoeda)
            pParamCada(11).Campo = "CstArtigoLoc"
            pParamCada(11).Tipo = DbType.Double
            pParamCada(11).Valor = ConverterMoedaLocal(CDbl(CustoUnitario.Tag), RegMoeda)
            pParamCada(12).Campo = "ValAptReg"
            pParamCada(12).Tipo = DbType.Double
            ' Line value is quantity times unit cost before conversion; for example, 4 units at
            ' 2.5 give 10.
            pParamCada(12).Valor = ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)
            pParamCada(13).Campo = "ValAptRegLoc"
            pParamCada(13).Tipo = DbType.Double
            pParamCada(13).Valor = ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)
            pParamCada(14).Campo = "CodTaxIva"
            pParamCada(14).Tipo = DbType.Double
            ' TXIVA holds the VAT rate as a percentage, which is also divided by 100 in the VAT
            ' amount below.
            pParamCada(14).Valor = TXIVA.Text
            pParamCada(15).Campo = "ValIvaReg"
            pParamCada(15).Tipo = DbType.Double
            ' ValIvaReg and its local twin are taken from CustoTotal.Tag, not recomputed from
            ' quantity and cost.
            pParamCada(15).Valor = ConverterMoedaGlobal(CDbl(CustoTotal.Tag), RegMoeda)
            pParamCada(16).Campo = "ValIvaRegLoc"
            pParamCada(16).Tipo = DbType.Double
            pParamCada(16).Valor = ConverterMoedaLocal(CDbl(CustoTotal.Tag), RegMoeda)
            pParamCada(17).Campo = "ValVliReg"
            pParamCada(17).Tipo = DbType.Double
            ' VAT amount is quantity × unit cost × rate / 100; for example, 4 × 2.5 × 23 / 100 =
            ' 2.3, then converted to the global currency.
            pParamCada(17).Valor = ConverterMoedaGlobal((CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)) * (CDbl(TXIVA.Text) / 100), RegMoeda)
            pParamCada(18).Campo = "ValVliRegLoc"
            pParamCada(18).Tipo = DbType.Double
            pParamCada(18).Valor = ConverterMoedaLocal((CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)) * (CDbl(TXIVA.Text) / 100), RegMoeda)
            pParamCada(19).Campo = "CodOrdClb"
            pParamCada(19).Tipo = DbType.String
            pParamCada(19).Valor = CodOT.Tag
            pParamCada(20).Campo = "CodObjeto"
            pParamCada(20).Tipo = DbType.String
            pParamCada(20).Valor = CodObjecto.Tag
            pParamCada(21).Campo = "CodSistem"
            pParamCada(21).Tipo = DbType.String
            pParamCada(21).Valor = CodSistema
            pParamCada(22).Campo = "FlgTipEnt"
            pParamCada(22).Tipo = DbType.String
            pParamCada(22).Valor = If(CenCusto.Tag = "Cliente", "E", "I")
            pParamCada(23).Campo = "CodCenCst"
            pParamCada(23).Tipo = DbType.String
            ' The cost centre comes from RegCentroCusto only when the tag is CenCusto; any other
            ' tag, including Cliente, takes the client's own cost centre.
            pParamCada(23).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)
            pParamCada(24).Campo = "CodCliNte"
            pParamCada(24).Tipo = DbType.String
            ' The client code stays empty unless the cost is charged to a client.
            pParamCada(24).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            pParamCada(25).Campo = "CodConta_"
            pParamCada(25).Tipo = DbType.String
            pParamCada(25).Valor = CodRubrica.Tag
            pParamCada(26).Campo = "ObsAptReg"
            pParamCada(26).Tipo = DbType.String
            pParamCada(26).Valor = Observacoes.Text
            pParamCada(27).Campo = "UltAptReg"
            pParamCada(27).Tipo = DbType.Double
            pParamCada(27).Valor = CodReg
            pParamCada(28).Campo = "UltReqInt"
            pParamCada(28).Tipo = DbType.Double
            ' The material request links are stored as they stand; -1 is the value treated further
            ' down as no linked request.
            pParamCada(28).Valor = CodIntPedidoMat
            pParamCada(29).Campo = "UltReqArt"
            pParamCada(29).Tipo = DbType.Double
            pParamCada(29).Valor = CodIntPedidoMatArt
            pParamCada(30).Campo = "CodMoeda_"
            pParamCada(30).Tipo = DbType.String
            pParamCada(30).Valor = RegMoeda.CodMoeda
            pParamCada(31).Campo = "VlrMoeda_"
            pParamCada(31).Tipo = DbType.Double
            pParamCada(31).Valor = RegMoeda.Valor
            pParamCada(32).Campo = "CodRegFun"
            pParamCada(32).Tipo = DbType.String
            ' The user and the current local time are recorded as the author of the row.
            pParamCada(32).Valor = Principal.Utilizador.CodFuncionario
            pParamCada(33).Campo = "DatRegFun"
            pParamCada(33).Tipo = DbType.DateTime
            pParamCada(33).Valor = Now

            ' If the insert fails, none of the follow-up work runs and the method ends at the
            ' final Return False.
            If Funções.BDInserir("Cadap", pParamCada) Then
                'Registar Saída de Artigos do Armazém associada a um registo de custo anterior.
                If OPSaidaArmazem.Checked Then
                    ' A failed warehouse exit undoes the Cadap insert by deleting on UltAptReg, so
                    ' no cost row is left without its exit.
                    If Not IncluirSaidaArmazem() Then
                        'Eliminar registo feito anteriormente
                        Funções.BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & CodReg)
                        Return False
                    End If
                End If

                ' Documents are saved only once the Cadap row and any exit are in place, and its
                ' result is not checked.
                GravarDocumentos()

                'Adicionar Item ao ListView de custos
                If Me.Tag = "IncluirItemCusto" Then
                    ' Me.Tag names the form that opened this one. Each block below compares it to
                    ' a different value, so at most one list receives a new row.
                    Dim Item As ListViewItem

                    Item = New ListViewItem
                    ' The tag is the type letter plus the registration code; for example, CodReg
                    ' 57 gives M57.
                    Item.Tag = "M" & CodReg
                    Item.Text = CodDocumentoCusto
                    ' The description is the article text, then the unit if one is set, then the
                    ' quantity, e.g. "Article - kg - 4".
                    Item.SubItems.Add(RegArtigo.Texto & If(Unidade.Text = "", "", " - " & Unidade.Text) & " - " & CDbl(Quantidade.Tag).ToDecimal)
                    Item.SubItems.Add((CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)).ToDecimal)
                    Item.SubItems.Add(CDate(Data.DateValue).ToString(DateFormat))
                    Item.SubItems.Add(If(String.IsNullOrEmpty(CodOT.Tag), "", CodOT.Tag))
                    Item.SubItems.Add(If(String.IsNullOrEmpty(CodObjecto.Tag), "", CodObjecto.Tag))
                    Item.SubItems.Add(If(String.IsNullOrEmpty(CodCenCusto.Tag), "", CodCenCusto.Tag))
                    Item.SubItems.Add(If(String.IsNullOrEmpty(CodRubrica.Tag), "", CodRubrica.Tag))
                    ' Warehouse exits are shown in grey with image 29; other rows use the normal
                    ' text colour and image 23.
                    Item.ForeColor = If(OPSaidaArmazem.Checked, Color.Gray, SystemColors.ControlText)
                    Item.ImageIndex = If(OPSaidaArmazem.Checked, 29, 23)

                    ' Items.Add returns the item placed in the list, which is then selected and
                    ' scrolled into view.
                    Item = Principal.ListView.Items.Add(Item)

                    If Not Item Is Nothing Then
                        Item.Selected = True
                        Item.Focused = True
                        Item.EnsureVisible()
                    End If

                    'Condições de impressão
                    Principal.CondiçãoImpItemCusto &= If(Principal.CondiçãoImpItemCusto <> "", "OR ", "AND ") & "{Cadap.UltAptReg} = " & CodReg & " "
                    ' The print condition appended just above starts with AND for the first
                    ' registration and OR afterwards. For example, codes 10 then 11 give "AND
                    ' {Cadap.UltAptReg} = 10 OR {Cadap.UltAptReg} = 11 ". The filter label F0770
                    ' and its value are kept in parallel lists.
                    Principal.FItemCustoParam.Add("F0770")
                    Principal.FItemCustoValor.Add(RegArtigo.Texto & If(Unidade.Text = "", "", " - " & Unidade.Text) & " - " & CDbl(Quantidade.Tag).ToDecimal)
                    ' Filter lines are separated by new lines, with no separator before the first.
                    Principal.FItemCusto &= If(Principal.FItemCusto <> "", Environment.NewLine, "") & Funções.LoadString("F0770") & " " & RegArtigo.Texto & If(Unidade.Text = "", "", " - " & Unidade.Text) & " - " & CDbl(Quantidade.Tag).ToDecimal

                End If

                'Adicionar Artigos ao ListView de Artigos
                If Me.Tag = "IncluirArtigo" Then
                    Dim Artigo As ListViewItem

                    Artigo = New ListViewItem
                    ' This list is tagged with the bare registration code, without the M prefix
                    ' used in the cost item list.
                    Artigo.Tag = CodReg
                    Artigo.Text = CodDocumentoCusto
                    Artigo.SubItems.Add(CodArtigo.Tag)
                    Artigo.SubItems.Add(RegArtigo.DscArtigo)
                    ' Unlike the cost item list, this column shows the time too, formatted with
                    ' DateFormat plus HH:mm.
                    Artigo.SubItems.Add(CDate(Data.DateValue & " " & Hora.Text).ToString(DateFormat & " HH:mm"))
                    Artigo.SubItems.Add(CDbl(Quantidade.Tag).ToDecimal)
                    Artigo.SubItems.Add(Unidade.Text)
                    Artigo.SubItems.Add((CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)).ToDecimal)
                    Artigo.SubItems.Add(If(String.IsNullOrEmpty(CodOT.Tag), "", CodOT.Tag))
                    Artigo.SubItems.Add(If(String.IsNullOrEmpty(CodObjecto.Tag), "", CodObjecto.Tag))
                    Artigo.SubItems.Add(If(String.IsNullOrEmpty(CodCenCusto.Tag), "", CodCenCusto.Tag))
                    Artigo.SubItems.Add(If(String.IsNullOrEmpty(CodRubrica.Tag), "", CodRubrica.Tag))
                    Artigo.ForeColor = If(OPSaidaArmazem.Checked, Color.Gray, SystemColors.ControlText)
                    ' Image 1 marks a warehouse exit and image 0 a plain cost.
                    Artigo.ImageIndex = If(OPSaidaArmazem.Checked, 1, 0)

                    Artigo = RegArtigos.ListView.Items.Add(Artigo)

                    If Not Artigo Is Nothing Then
                        Artigo.Selected = True
                        Artigo.Focused = True
                        Artigo.EnsureVisible()
                    End If

                    'Condições de impressão
                    RegArtigos.CondImprimir &= If(RegArtigos.CondImprimir <> "", "OR ", "AND ") & "{Cadap.UltAptReg} = " & CodReg & " "
                    ' Each registration adds one filter line: the F0111 label, the date, the
                    ' article text, the quantity and the unit if any.
                    RegArtigos.FiltroRegArtigos &= If(RegArtigos.FiltroRegArtigos <> "", Environment.NewLine, "") & Funções.LoadString("F0111") & ": " & CDate(Data.DateValue).ToString(DateFormat) & " - " & RegArtigo.Texto & " - " & CDbl(Quantidade.Tag).ToDecimal & If(Unidade.Text = "", "", " - " & Unidade.Text)

                End If

                'Adicionar Registo ao ListView de Registos de O.Trabalho
                If Me.Tag = "IncluirRegistoOT" Then
                    Dim Artigo As ListViewItem

                    Artigo = New ListViewItem
                    ' The work-order list row is tagged with CodReg, and its columns hold unit and
                    ' date before the quantity and value.
                    Artigo.Tag = CodReg
                    Artigo.Text = CodDocumentoCusto
                    Artigo.SubItems.Add(CodArtigo.Tag)
                    Artigo.SubItems.Add(RegArtigo.DscArtigo)
                    Artigo.SubItems.Add(Unidade.Text)
                    Artigo.SubItems.Add(CDate(Data.DateValue).ToString(DateFormat))
                    Artigo.SubItems.Add(CDbl(Quantidade.Tag).ToDecimal)
                    Artigo.SubItems.Add((CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)).ToDecimal)
                    Artigo.SubItems.Add(If(String.IsNullOrEmpty(CodRubrica.Tag), "", CodRubrica.Tag))
                    Artigo.ForeColor = If(OPSaidaArmazem.Checked, Color.Gray, SystemColors.ControlText)
                    ' Image 2 marks a warehouse exit and image 1 a plain cost.
                    Artigo.ImageIndex = If(OPSaidaArmazem.Checked, 2, 1)

                    Artigo = RegOT.LV4.Items.Add(Artigo)

                    If Not Artigo Is Nothing Then
                        Artigo.Selected = True
                        Artigo.Focused = True
                        Artigo.EnsureVisible()
                    End If

                    ' Flags the work-order form as changed so it knows its records were altered.
                    RegOT.RegAlterado = True
                End If

                'Adicionar Registo ao ListView de Registos de Projecto
                If Me.Tag = "IncluirProjecto" Then
                    ' The project row is not added but refreshed with totals recomputed from every
                    ' Cadap row of the work order in CodOT.Tag.
                    Dim RegistoProjecto As ListViewItem

                    SQL = "SELECT Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc FROM (Cadap" _
                        & " LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb)" _
                        & " WHERE (Cadap.CodTipReg = 'H' OR Cadap.CodTipReg = 'M' OR Cadap.CodTipReg = 'O' OR Cadap.CodTipReg = 'U')" _
                        & " AND Calibra.CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'" _
                        & " GROUP BY Cadap.CodTipReg"

                    ' The query sums the global and local values of every H, M, O and U row joined
                    ' to the work order, giving one row per type.
                    Using dsCadap As DataSet = Funções.BDSelect(SQL)
                        If dsCadap.Tables.Count <> 0 Then
                            Try

                                ' H fills the purchase total and M the requisition total by
                                ' assignment, since GROUP BY gives one row each. O and U are both
                                ' added into the other total; for example, O 30 and U 20 give 50.
                                For Each DRow As DataRow In dsCadap.Tables(0).Rows

                                    If Not DRow.IsNull("CodTipReg") AndAlso DRow("CodTipReg").ToString.ToUpper = "H" Then
                                        If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                            ' Local values are used whenever a local currency is
                                            ' set and differs from the global one; otherwise
                                            ' global values are used, and a null sum counts as 0.
                                            TotaisCompra = If(DRow.IsNull("TotalLoc"), 0, DRow("TotalLoc"))
                                        Else
                                            TotaisCompra = If(DRow.IsNull("Total"), 0, DRow("Total"))
                                        End If
                                    ElseIf Not DRow.IsNull("CodTipReg") AndAlso DRow("CodTipReg").ToString.ToUpper = "M" Then
                                        If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                            TotalReq = If(DRow.IsNull("TotalLoc"), 0, DRow("TotalLoc"))
                                        Else
                                            TotalReq = If(DRow.IsNull("Total"), 0, DRow("Total"))
                                        End If
                                    ElseIf Not DRow.IsNull("CodTipReg") AndAlso DRow("CodTipReg").ToString.ToUpper = "O" Then
                                        If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                            TotaisOutros += CDbl(If(DRow.IsNull("TotalLoc"), 0, DRow("TotalLoc")))
                                        Else
                                            TotaisOutros += CDbl(If(DRow.IsNull("Total"), 0, DRow("Total")))
                                        End If
                                    ElseIf Not DRow.IsNull("CodTipReg") AndAlso DRow("CodTipReg").ToString.ToUpper = "U" Then
                                        If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                            TotaisOutros += CDbl(If(DRow.IsNull("TotalLoc"), 0, DRow("TotalLoc")))
                                        Else
                                            TotaisOutros += CDbl(If(DRow.IsNull("Total"), 0, DRow("Total")))
                                        End If
                                    End If

                                Next

                            Catch ex As Exception
                                ' An error while reading rows only shows a dialog. The totals keep
                                ' what was read so far and the project row is still updated below.
                                Dim ErroT As New ObsaRen.Erro
                                ErroT.Produto = Principal.Produto
                                ErroT.CodErro.Text = ex.Message
                                ErroT.ShowDialog()
                            End Try
                        End If
                        ' The dataset is cleared before the Using block disposes it.
                        dsCadap.Clear()
                    End Using

                    'Actualizar listview de Projectos
                    RegistoProjecto = RegProjecto.LV1.Items.Cast(Of ListViewItem).FirstOrDefault(Function(x) Equals(x.Tag, Reg))
                    ' The project row is matched by value to Reg. If no
                    ' row matches, nothing is updated. Example: purchases 100, requisitions 50,
                    ' others 25 show a total of 175.
                    If Not RegistoProjecto Is Nothing Then
                        ' Columns 4 to 7 of the project row take the purchases, requisitions,
                        ' others and their sum.
                        RegistoProjecto.SubItems(4).Text = TotaisCompra.ToDecimal
                        RegistoProjecto.SubItems(5).Text = TotalReq.ToDecimal
                        RegistoProjecto.SubItems(6).Text = TotaisOutros.ToDecimal
                        RegistoProjecto.SubItems(7).Text = (TotaisCompra + TotalReq + TotaisOutros).ToDecimal
                    End If

                End If

                'Adicionar Artigos ao ListView de Movimentos de Armazém
                If Me.Tag = "IncluirSaidaArmazem" Then
                    ' This list is tagged with CodIntMovimento rather than CodReg, and it shows
                    ' the employee and warehouse request text.
                    Dim Artigo As ListViewItem

                    Artigo = New ListViewItem
                    Artigo.Tag = CodIntMovimento
                    Artigo.Text = CodDocumentoCusto
                    Artigo.SubItems.Add(CodFuncionario.Tag)
                    Artigo.SubItems.Add(PedArmazem.Text)
                    Artigo.SubItems.Add(CodArtigo.Tag)
                    Artigo.SubItems.Add(RegArtigo.DscArtigo)
                    Artigo.SubItems.Add(CDate(Data.DateValue & " " & Hora.Text).ToString(DateFormat & " HH:mm"))
                    Artigo.SubItems.Add(CDbl(Quantidade.Tag).ToDecimal)
                    Artigo.SubItems.Add(Unidade.Text)
                    ' The value here is quantity times RegArtigo.CstArtigo, not the unit cost
                    ' typed on the form.
                    Artigo.SubItems.Add((CDbl(Quantidade.Tag) * RegArtigo.CstArtigo).ToDecimal)
                    Artigo.SubItems.Add(If(String.IsNullOrEmpty(CodOT.Tag), "", CodOT.Tag))
                    Artigo.SubItems.Add(If(String.IsNullOrEmpty(CodObjecto.Tag), "", CodObjecto.Tag))
                    Artigo.SubItems.Add(If(String.IsNullOrEmpty(CodCenCusto.Tag), "", CodCenCusto.Tag))
                    Artigo.SubItems.Add(If(String.IsNullOrEmpty(CodRubrica.Tag), "", CodRubrica.Tag))
                    ' Rows in this list are always grey with image 1.
                    Artigo.ForeColor = Color.Gray
                    Artigo.ImageIndex = 1

                    Artigo = MovArmazem.ListView.Items.Add(Artigo)

                    If Not Artigo Is Nothing Then
                        Artigo.Selected = True
                        Artigo.Focused = True
                        Artigo.EnsureVisible()
                    End If

                    'Condições de impressão
                    MovArmazem.CondImprimir &= If(MovArmazem.CondImprimir <> "", "OR ", "AND ") & "{Movimentos.UltMovMto} = " & CodIntMovimento & " "
                    ' The movement print condition is appended on UltMovMto with the same AND/OR
                    ' pattern. The filter line uses label F1983 with date, article, quantity and
                    ' unit.
                    MovArmazem.FiltroMovArmazem &= If(MovArmazem.FiltroMovArmazem <> "", Environment.NewLine, "") & Funções.LoadString("F1983") & ": " & CDate(Data.DateValue).ToString(DateFormat) & " - " & RegArtigo.Texto & " - " & CDbl(Quantidade.Tag).ToDecimal & If(Unidade.Text = "", "", " - " & Unidade.Text)

                End If

                'Adicionar Artigos ao ListView de Pedidos de Material
                If Me.Tag = "IncluirSaidaPedido" Then
                    Dim Artigo As ListViewItem

                    'Actualizar ListView de pedido de material com quantidade entregue
                    Dim LItem As ListViewItem = RegPedidoMat.LVArtReq.Items(Reg)
                    ' The request row picked by Reg has its delivered quantity (column 3) raised
                    ' by this registration's quantity, as long as both column 2 and column 3 hold
                    ' numbers.
                    Dim QtdReq As Double, QtdEnt As Double
                    'Verificar se valores são númericos
                    If IsNumeric(LItem.SubItems(2).Text) And IsNumeric(LItem.SubItems(3).Text) Then
                        ' Column 2 holds the requested quantity and column 3 the quantity
                        ' delivered so far.
                        QtdReq = LItem.SubItems(2).Text
                        QtdEnt = CDbl(LItem.SubItems(3).Text) + CDbl(Quantidade.Tag)
                        LItem.SubItems(3).Text = Funções.FormatarNumero(QtdEnt)
                        ' For example, with 10 requested: delivering 6 on top of 4 gives 10, which
                        ' counts as satisfied. Delivering 3 on top of 4 gives 7, which is partial.
                        ' A zero requested quantity matches no branch, so the icon and status stay
                        ' unchanged.
                        If (QtdReq <> 0 And QtdReq <= QtdEnt) Then
                            'Significa que está satisfeita
                            LItem.ImageIndex = 2
                            LItem.SubItems(6).Text = Funções.LoadString("F3204")
                        ElseIf (QtdReq <> 0 And QtdReq <> QtdEnt And QtdEnt <> 0) Then
                            'Significa que está parcialmente  satisfeita
                            LItem.ImageIndex = 1
                            LItem.SubItems(6).Text = Funções.LoadString("F3203")
                        ElseIf (QtdReq <> 0 And QtdEnt = 0) Then
                            'Significa que está por satisfazer
                            LItem.ImageIndex = 0
                            LItem.SubItems(6).Text = Funções.LoadString("F3202")
                        End If
                    End If
                    ' Only the local reference is dropped; the updated row stays in the request
                    ' list.
                    LItem = Nothing

                    Artigo = New ListViewItem
                    ' The delivery row is tagged with CodReg and always shown grey with image 3.
                    Artigo.Tag = CodReg
                    Artigo.Text = CodDocumentoCusto
                    Artigo.SubItems.Add(CDate(Data.DateValue & " " & Hora.Text).ToString(DateFormat & " HH:mm"))
                    Artigo.SubItems.Add(RegArtigo.Texto)
                    Artigo.SubItems.Add(CDbl(Quantidade.Tag).ToDecimal)
                    Artigo.SubItems.Add(Unidade.Text)
                    Artigo.SubItems.Add((CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)).ToDecimal)
                    Artigo.SubItems.Add(If(String.IsNullOrEmpty(CodRubrica.Tag), "", CodRubrica.Tag))
                    Artigo.ForeColor = Color.Gray
                    Artigo.ImageIndex = 3

                    Artigo = RegPedidoMat.LVArtEnt.Items.Add(Artigo)

                    If Not Artigo Is Nothing Then
                        Artigo.Selected = True
                        Artigo.Focused = True
                        Artigo.EnsureVisible()
                    End If

                    ' The registration code is collected in Saidas, and the request form is
                    ' flagged as changed.
                    RegPedidoMat.Saidas.Add(CodReg)
                    RegPedidoMat.RegAlterado = True

                End If

                'Actualizar documento de custo
                If Propriedades.TipoCusto = True Or CodIntDocCusto <> "" Then ActualizarDocumentoCusto()

                'Recordar e guardar o último documento de custo
                CodIntDocCustoBD = CodIntDocCusto

                'Actualizar artigos aplicados (operações)
                If RegArtigo.AplObjectos Then ActualizarArtigosAplicados()

                ' Supplier article data is refreshed only when a supplier was chosen, using this
                ' registration's code.
                If Not String.IsNullOrEmpty(CodFornecedor.Tag) Then Funções.ActualizarArtigoFornecedorMestreArtigos(CodReg)

                'Actualizar documento de recepção se esta fatura estiver associada
                If CodIntEncomenda <> -1 Then
                    ' When the registration comes from an order (code other than -1), the
                    ' reception is updated first, then the order, and then the order's cost
                    ' document is checked.
                    ActualizarRecepcaoEncomenda(CodIntEncomenda, Principal.Utilizador.CodFuncionario)
                    ActualizarEncomenda(CodIntEncomenda)
                    'Verificar se existe documento de custo associado
                    VerificarDocumentoCustoEncomenda()
                End If

                If CodIntPedidoMat <> -1 Then
                    ' A linked material request has its reception updated, with False passed as
                    ' the second argument.
                    ActualizarRecepcaoPedidoMat(CodIntPedidoMat, False)
                End If

                ' VAT rates are reloaded into the TXIVA control after the save.
                Funções.CarregarIVACadap(TXIVA)

                ' An indicator is queued only for rows linked to a work order and not opened from
                ' the work-order form itself.
                If Me.Tag <> "IncluirRegistoOT" And Not String.IsNullOrEmpty(CodOT.Tag) Then
                    Dim indicador As New ObsaRen.InputIndicador
                    ' The indicator year comes from the registration date.
                    indicador.Ano = CDate(Data.DateValue).Year
                    indicador.CodObjeto = CodObjecto.Tag
                    indicador.CodSistema = CodSistema
                    ' The entity is the client only when the tag is Cliente; CenCusto and any
                    ' other tag both fall back to the internal cost centre.
                    If CenCusto.Tag = "CenCusto" Then
                        indicador.FlgTipEntidade = "I"
                        indicador.CodEntidade = RegCentroCusto.CodCenCusto
                    ElseIf CenCusto.Tag = "Cliente" Then
                        indicador.FlgTipEntidade = "E"
                        indicador.CodEntidade = RegCliente.CodCliente
                    Else
                        indicador.FlgTipEntidade = "I"
                        indicador.CodEntidade = RegCentroCusto.CodCenCusto
                    End If

                    ' Indicators go into a shared list, and the worker is started only when it is
                    ' idle. If it is already busy, the indicator is just added to the list.
                    Principal.FAguardarIndicadores.InputIndCustos.Add(indicador)

                    If Not Principal.FAguardarIndicadores.BWIndCustos.IsBusy Then
                        Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                    End If
                End If

                ' True is reached only on the path where the insert, and any warehouse exit,
                ' succeeded.
                Return True
            End If
        End If

        ' Reached when validation fails or the Cadap insert returns False.
        Return False

    End Function

End Class
