' Saves a labour-hours record to the "Cadap" table and attaches documents to it. IncluirRegisto
' validates the form and may first create a cost document. It then builds one parameter per column
' and inserts the row, using Me.Tag to choose which list view gets the new row. It also refreshes
' work order data and queues a cost-indicator job for a background worker. IncluirRegistoDocumento
' lets the user pick a file, copies it into the configured documents folder when that is enabled,
' and lists it in LVDocumentos. CodReg is computed once per save and serves as the row key, the
' list item tag and the print-filter value.
Imports ObsaRen

Partial Public Class RegMO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when validation passes and the insert succeeds. A failed licence check, a
    ''' failed access check, a failed validation or a failed insert all return False, and the first
    ''' two stop before anything is written.
    ''' </summary>
    Public Function IncluirRegisto() As Boolean
        ' Campos(36) holds 37 elements, indices 0 to 36, one per inserted column; adding a column
        ' means enlarging this array and filling the new index.
        Dim Campos(36) As Functions.Param

        If ValidarDados() Then
            ' A cost document is created only when none exists yet (CodIntDocCusto empty), so
            ' repeated saves on the same form reuse the first document.
            If Propriedades.TipoCusto Or (Modulo = "Custos" And TipoCusto = "Item") Then
                If CodIntDocCusto = "" Then
                    If Licenciamento.VerificarCORC(Utilizador, True) Then
                        If Funções.VerificarAcesso(Utilizador, "CST001", True) Then
                            ' This must run before the field list is built, because CodIntDocCusto
                            ' is read into field 1 below.
                            IncluirDocCusto()
                            DscDocCusto.Enabled = False
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End If
            End If
            ' CodReg is obtained before the insert so the same value can go into UltAptReg (field
            ' 32), the list item tags and the print filters.
            CodReg = Funções.CalcularCódigoRegisto()
            Campos(0).Campo = "CodTipReg"
            Campos(0).Tipo = DbType.String
            Campos(0).Valor = "H"
            Campos(1).Campo = "CodGastos"
            Campos(1).Tipo = DbType.String
            Campos(1).Valor = CodIntDocCusto
            Campos(2).Campo = "CodDocCst"
            Campos(2).Tipo = DbType.String
            Campos(2).Valor = CodDocumentoCusto
            Campos(3).Campo = "CodTipMov"
            Campos(3).Tipo = DbType.String
            Campos(3).Valor = CodDocCusto.Tag
            Campos(4).Campo = "CodRefere"
            Campos(4).Tipo = DbType.String
            Campos(4).Valor = RefDocumento.Text
            Campos(5).Campo = "CodForNcd"
            Campos(5).Tipo = DbType.String
            Campos(5).Valor = CodFornecedor.Tag
            Campos(6).Campo = "CodFunCnr"
            Campos(6).Tipo = DbType.String
            Campos(6).Valor = CodFuncionario.Tag
            Campos(7).Campo = "CodEspCld"
            Campos(7).Tipo = DbType.String
            Campos(7).Valor = RegFuncionario.CodEspecialidade
            Campos(8).Campo = "DatAptReg"
            Campos(8).Tipo = DbType.DateTime
            Campos(8).Valor = Data.DateValue
            Campos(9).Campo = "HorIniMab"
            Campos(9).Tipo = DbType.Double
            ' Hour and minute are split out by parsing the record date joined with the time text;
            ' a date with "08:30" gives Hour 8 and Minute 30. CDate throws if the text does not
            ' form a valid date and time.
            Campos(9).Valor = CDate(String.Concat(Data.DateValue, " ", HoraInicio.Text)).Hour
            Campos(10).Campo = "MinIniMab"
            Campos(10).Tipo = DbType.Double
            Campos(10).Valor = CDate(String.Concat(Data.DateValue, " ", HoraInicio.Text)).Minute
            Campos(11).Campo = "HorFimMab"
            Campos(11).Tipo = DbType.Double
            Campos(11).Valor = CDate(String.Concat(Data.DateValue, " ", HoraFim.Text)).Hour
            Campos(12).Campo = "MinFimMab"
            Campos(12).Tipo = DbType.Double
            Campos(12).Valor = CDate(String.Concat(Data.DateValue, " ", HoraFim.Text)).Minute
            Campos(13).Campo = "CodFactor"
            Campos(13).Tipo = DbType.Double
            Campos(13).Valor = Factor.Text
            Campos(14).Campo = "TotMaobra"
            Campos(14).Tipo = DbType.Double
            Campos(14).Valor = MobHH.Tag
            Campos(15).Campo = "CstMaobra"
            Campos(15).Tipo = DbType.Double
            ' Each monetary amount is stored twice, converted once to the global currency and once
            ' to the local currency with the same RegMoeda; the control Tag holds the unconverted
            ' value.
            Campos(15).Valor = ConverterMoedaGlobal(CDbl(CustoHH.Tag), RegMoeda)
            Campos(16).Campo = "CstMaobraLoc"
            Campos(16).Tipo = DbType.Double
            Campos(16).Valor = ConverterMoedaLocal(CDbl(CustoHH.Tag), RegMoeda)
            Campos(17).Campo = "ValAptReg"
            Campos(17).Tipo = DbType.Double
            Campos(17).Valor = ConverterMoedaGlobal(CDbl(CustoTotal.Tag), RegMoeda)
            Campos(18).Campo = "ValAptRegLoc"
            Campos(18).Tipo = DbType.Double
            Campos(18).Valor = ConverterMoedaLocal(CDbl(CustoTotal.Tag), RegMoeda)
            Campos(19).Campo = "CodTaxIva"
            Campos(19).Tipo = DbType.Double
            Campos(19).Valor = 0
            Campos(20).Campo = "ValIvaReg"
            Campos(20).Tipo = DbType.Double
            Campos(20).Valor = ConverterMoedaGlobal(CDbl(CustoTotal.Tag), RegMoeda)
            Campos(21).Campo = "ValIvaRegLoc"
            Campos(21).Tipo = DbType.Double
            Campos(21).Valor = ConverterMoedaLocal(CDbl(CustoTotal.Tag), RegMoeda)
            Campos(22).Campo = "ValVliReg"
            Campos(22).Tipo = DbType.Double
            Campos(22).Valor = 0
            Campos(23).Campo = "ValVliRegLoc"
            Campos(23).Tipo = DbType.Double
            Campos(23).Valor = 0
            Campos(24).Campo = "CodOrdClb"
            Campos(24).Tipo = DbType.String
            Campos(24).Valor = CodOT.Tag
            Campos(25).Campo = "CodObjeto"
            Campos(25).Tipo = DbType.String
            Campos(25).Valor = CodObjecto.Tag
            Campos(26).Campo = "CodSistem"
            Campos(26).Tipo = DbType.String
            Campos(26).Valor = CodSistema
            Campos(27).Campo = "FlgTipEnt"
            Campos(27).Tipo = DbType.String
            ' Entity flag is "E" only for the "Cliente" tag; every other tag value gives "I".
            Campos(27).Valor = If(CenCusto.Tag = "Cliente", "E", "I")
            Campos(28).Campo = "CodCenCst"
            Campos(28).Tipo = DbType.String
            ' The cost-centre code comes from RegCentroCusto only for the "CenCusto" tag; any
            ' other tag, including "Cliente", takes the client's cost-centre code.
            Campos(28).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)
            Campos(29).Campo = "CodCliNte"
            Campos(29).Tipo = DbType.String
            Campos(29).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            Campos(30).Campo = "CodConta_"
            Campos(30).Tipo = DbType.String
            Campos(30).Valor = CodRubrica.Tag
            Campos(31).Campo = "ObsAptReg"
            Campos(31).Tipo = DbType.String
            Campos(31).Valor = Observações.Text
            Campos(32).Campo = "UltAptReg"
            Campos(32).Tipo = DbType.Double
            Campos(32).Valor = CodReg
            Campos(33).Campo = "CodMoeda_"
            Campos(33).Tipo = DbType.String
            Campos(33).Valor = RegMoeda.CodMoeda
            Campos(34).Campo = "VlrMoeda_"
            Campos(34).Tipo = DbType.Double
            Campos(34).Valor = RegMoeda.Valor
            Campos(35).Campo = "CodRegFun"
            Campos(35).Tipo = DbType.String
            Campos(35).Valor = Utilizador.CodFuncionario
            Campos(36).Campo = "DatRegFun"
            Campos(36).Tipo = DbType.DateTime
            Campos(36).Valor = Now
            ' All follow-up work depends on a successful insert; on failure control falls through
            ' to Return False with nothing else updated.
            If Funções.BDInserir("Cadap", Campos) Then
                GravarDocumentos()
                ' The work order refresh is skipped when the form was opened with Tag
                ' "IncluirRegistoOT" (that path updates RegOT instead) and also when no work order
                ' is set.
                If Me.Tag <> "IncluirRegistoOT" And Not String.IsNullOrEmpty(CodOT.Tag) Then
                    Trabalhos.ActualizarOTDatasExecucao(CodOT.Tag)
                    Trabalhos.CalcularOTTempos(CodOT.Tag)
                    ActualizarOrdemTrabalho(CodOT.Tag)
                End If
                Funções.CarregarFactoresCadap(Factor)
                Dim Item1 As ListViewItem
                ' The three Tag values are mutually exclusive, so at most one of the following
                ' list-update blocks runs for a save.
                If Me.Tag = "IncluirItemCusto" Then
                    ' The "H" prefix on the tag matches the CodTipReg value written in field 0.
                    Item1 = New ListViewItem With {.Tag = "H" & CodReg, .Text = CodDocumentoCusto}
                    Item1.SubItems.Add(RegFuncionario.Texto & " - " & CDbl(MobHH.Tag).ToDecimal() & " - " & CDbl(Factor.Text).ToString("##0"))
                    Item1.SubItems.Add(CDbl(CustoTotal.Tag).ToDecimal())
                    Item1.SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))
                    Item1.SubItems.Add(If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, ""))
                    Item1.SubItems.Add(If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, ""))
                    Item1.SubItems.Add(If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, ""))
                    Item1.SubItems.Add(If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, ""))
                    Item1.ImageIndex = 22
                    ' Items.Add returns the item actually added, and that item is the one selected
                    ' and scrolled into view.
                    Item1 = Principal.ListView.Items.Add(Item1)
                    If Item1 IsNot Nothing Then
                        Item1.Selected = True
                        Item1.Focused = True
                        Item1.EnsureVisible()
                    End If
                    ' The first record appends with "AND " and later ones with "OR ". After
                    ' records 5 and 6 the condition is "AND {Cadap.UltAptReg} = 5 OR
                    ' {Cadap.UltAptReg} = 6 ".
                    CondiçãoImpItemCusto &= If(CondiçãoImpItemCusto = "", "AND ", "OR ") & "{Cadap.UltAptReg} = " & CodReg & " "
                    ' Parameter key and display value are appended to parallel lists, so matching
                    ' entries share an index.
                    FItemCustoParam.Add("F0770")
                    FItemCustoValor.Add(RegFuncionario.Texto & " - " & CDbl(MobHH.Tag).ToDecimal() & " - " & CDbl(Factor.Text).ToString("##0"))
                    FItemCusto &= If(FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0770") & " " & RegFuncionario.Texto & " - " & CDbl(MobHH.Tag).ToDecimal() & " - " & CDbl(Factor.Text).ToString("##0")
                End If
                If Me.Tag = "IncluirRegisto" Then
                    Item1 = New ListViewItem With {.Tag = CodReg, .Text = CodDocumentoCusto}
                    Item1.SubItems.Add(CodFuncionario.Tag)
                    Item1.SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))
                    Item1.SubItems.Add(CDbl(MobHH.Tag).ToDecimal())
                    Item1.SubItems.Add(CDbl(Factor.Text).ToString("##0"))
                    Item1.SubItems.Add(CDbl(CustoTotal.Tag).ToDecimal())
                    Item1.SubItems.Add(If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, ""))
                    Item1.SubItems.Add(If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, ""))
                    Item1.SubItems.Add(If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, ""))
                    Item1.SubItems.Add(If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, ""))
                    Item1 = RegMaoObra.ListView.Items.Add(Item1)
                    If Item1 IsNot Nothing Then
                        Item1.Selected = True
                        Item1.Focused = True
                        Item1.EnsureVisible()
                    End If
                    ' Unlike the cost-item filter above, every record here is appended with an "OR
                    ' " prefix regardless of what CondImprimir already holds.
                    RegMaoObra.CondImprimir &= "OR {Cadap.UltAptReg} = " & CodReg & " "
                    RegMaoObra.FiltroRegHH &= If(RegMaoObra.FiltroRegHH = "", "", Environment.NewLine) & Funções.LoadString("F0851") & " " & CodFuncionario.Text & " " & Funções.LoadString("F0772") & " " & Data.DateValue
                End If
                If Me.Tag = "IncluirRegistoOT" Then
                    Dim Itemregisto2 As New ListViewItem With {.Tag = CodReg, .Text = CodDocumentoCusto}
                    Itemregisto2.SubItems.Add(CodFuncionario.Tag)
                    Itemregisto2.SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))
                    Itemregisto2.SubItems.Add(CDbl(MobHH.Tag).ToDecimal())
                    Itemregisto2.SubItems.Add(CDbl(Factor.Text).ToString("##0"))
                    Itemregisto2.SubItems.Add(CDbl(CustoTotal.Tag).ToDecimal())
                    Itemregisto2.SubItems.Add(If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, ""))
                    Itemregisto2.ImageIndex = 3
                    Itemregisto2 = RegOT.LV2.Items.Add(Itemregisto2)
                    If Itemregisto2 IsNot Nothing Then
                        Itemregisto2.Selected = True
                        Itemregisto2.Focused = True
                        Itemregisto2.EnsureVisible()
                    End If
                    ' Marks the work order form as changed, since its row list now differs from
                    ' what it loaded.
                    RegOT.RegAlterado = True
                End If
                ' The cost document is updated whenever TipoCusto is set or a document code
                ' exists, including a document created earlier in this call.
                If Propriedades.TipoCusto Or CodIntDocCusto <> "" Then ActualizarDocumentoCusto()
                ' Records the document code that is now stored with the saved row.
                CodIntDocCustoBD = CodIntDocCusto
                If Me.Tag <> "IncluirRegistoOT" And Not String.IsNullOrEmpty(CodOT.Tag) Then
                    ' The indicator input carries the record's year, object and system, plus an
                    ' entity chosen from the cost-centre tag below.
                    Dim Indicador As New InputIndicador With {.Ano = CDate(Data.DateValue).Year, .CodObjeto = CStr(CodObjecto.Tag), .CodSistema = CodSistema}
                    If CenCusto.Tag = "CenCusto" Then
                        Indicador.FlgTipEntidade = "I"
                        Indicador.CodEntidade = RegCentroCusto.CodCenCusto
                    ElseIf CenCusto.Tag = "Cliente" Then
                        Indicador.FlgTipEntidade = "E"
                        Indicador.CodEntidade = RegCliente.CodCliente
                    Else
                        Indicador.FlgTipEntidade = "I"
                        Indicador.CodEntidade = RegCentroCusto.CodCenCusto
                    End If
                    FAguardarIndicadores.InputIndCustos.Add(Indicador)
                    ' The worker is started only when idle; if it is already running, the new
                    ' entry is added to InputIndCustos but no new run is started here.
                    If Not FAguardarIndicadores.BWIndCustos.IsBusy Then
                        FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                    End If
                End If
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Has three outcomes: the file is copied into PastaDocumentos, referenced in place when
    ''' already there, or referenced at its original path when copying is disabled. Only a path that
    ''' passes the length and quote checks is added to the list.
    ''' </summary>
    Public Sub IncluirRegistoDocumento()
        Dim Ficheiro As String = String.Empty
        Dim Dialog As New OpenFileDialog
        Dim Contador As Integer = 0
        Dim Carregar As Boolean = False
        With Dialog
            .AddExtension = True
            .CheckFileExists = True
            .CheckPathExists = True
            .Filter = Funções.LoadString("F0817") & " (*.*)|*.*"
            .Multiselect = False
            .Title = Funções.LoadString("F0813")
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim Item As ListViewItem = Nothing
                ' With copying enabled, the documents folder must exist; otherwise only a message
                ' is shown and nothing is added.
                If Ficheiros.CopiarDocumentos Then
                    If IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                        Ficheiro = Ficheiros.PastaDocumentos & "\" & IO.Path.GetFileName(.FileName)
                        ' Paths longer than 255 characters or containing a single quote are
                        ' rejected with a message, both here and on the branches below.
                        If Ficheiro.Length > 255 Then
                            MsgBox(Funções.LoadString("F1015"), vbExclamation, Funções.LoadString("F0020"))
                        ElseIf Ficheiro.Contains("'") Then
                            MsgBox(Funções.LoadString("F1422"), vbExclamation, Funções.LoadString("F0020"))
                        Else
                            ' Searching is skipped on an empty list. If the target path is already
                            ' listed, nothing is added, but Aplicar is still enabled at the end of
                            ' this branch.
                            Item = If(LVDocumentos.Items.Count = 0, Nothing, LVDocumentos.FindItemWithText(Ficheiro, False, 0, False))
                            If Item Is Nothing Then
                                ' A file already under the documents folder is referenced in place
                                ' rather than copied.
                                If Not Ficheiros.NaPastaDocumentos(.FileName) Then
                                    Ficheiro = Ficheiros.PastaDocumentos & "\" & IO.Path.GetFileName(.FileName)
                                    ' When the computed target equals the chosen file, no copy is
                                    ' made and the path is listed as is.
                                    If Ficheiro <> .FileName Then
                                        ' Finds a free name by suffixing the base name. If
                                        ' report.pdf exists the loop tries report_1.pdf, then
                                        ' report_2.pdf. The suffix is rebuilt from the base name
                                        ' each time, so names never become report_1_2.pdf.
                                        While IO.File.Exists(Ficheiro)
                                            Dim Flnm As String = IO.Path.GetFileNameWithoutExtension(.FileName)
                                            Contador += 1
                                            Flnm &= "_" & Contador
                                            Ficheiro = Ficheiros.PastaDocumentos & "\" & Flnm & IO.Path.GetExtension(.FileName)
                                        End While
                                        ' The suffixed path is checked against the limit again; if
                                        ' it is too long, nothing is copied, no message is shown
                                        ' and Carregar stays False.
                                        If Ficheiro.Length <= 255 Then
                                            Me.Cursor = Cursors.WaitCursor
                                            System.Threading.Thread.Sleep(200)
                                            Try
                                                IO.File.Copy(.FileName, Ficheiro)
                                                Carregar = True
                                            Catch ex As Exception
                                                With New Erro
                                                    .Produto = Produto
                                                    .CodErro.Text = ex.Message
                                                    .ShowDialog()
                                                End With
                                            End Try
                                            Me.Cursor = Cursors.Default
                                            Application.DoEvents()
                                        End If
                                    Else
                                        Carregar = True
                                    End If
                                ' For a file already inside the documents folder, the length and
                                ' quote checks apply to its own path before it is referenced
                                ' directly.
                                ElseIf .FileName.Length > 255 Then
                                    MsgBox(Funções.LoadString("F1015"), vbExclamation, Funções.LoadString("F0020"))
                                ElseIf .FileName.Contains("'") Then
                                    MsgBox(Funções.LoadString("F1422"), vbExclamation, Funções.LoadString("F0020"))
                                Else
                                    Ficheiro = .FileName
                                    Carregar = True
                                End If
                            End If
                            ' Aplicar is enabled whenever the target path passed its checks, even
                            ' when the file was a duplicate or the copy failed.
                            Aplicar.Enabled = True
                        End If
                    Else
                        MsgBox(Funções.LoadString("F2967"), vbExclamation, Funções.LoadString("F0020"))
                    End If
                ElseIf .FileName.Length > 255 Then
                    MsgBox(Funções.LoadString("F1015"), vbExclamation, Funções.LoadString("F0020"))
                ElseIf .FileName.Contains("'") Then
                    MsgBox(Funções.LoadString("F1422"), vbExclamation, Funções.LoadString("F0020"))
                Else
                    Ficheiro = .FileName
                    Carregar = True
                    Aplicar.Enabled = True
                End If
                If Carregar Then
                    ' New entries get Tag -1 and show the full path as their text.
                    Item = New ListViewItem With {.Tag = -1, .Text = Ficheiro}
                    Item = LVDocumentos.Items.Add(Item)
                    If Item IsNot Nothing Then
                        Item.Selected = True
                        Item.Focused = True
                        Item.EnsureVisible()
                    End If
                    ' Column widths are recalculated after adding, so the new path is visible.
                    Funções.RedimListView(LVDocumentos)
                End If
            End If
        End With
        ' The dialog is disposed only after the With block ends, and focus then returns to the
        ' document list whether or not a file was chosen.
        Dialog.Dispose()
        LVDocumentos.Select()
        LVDocumentos.Focus()
    End Sub

End Class
