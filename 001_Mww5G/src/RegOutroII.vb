' Saves one "other" cost register for the RegOutro form into Cadap and manages the file documents
' attached to it. IncluirRegisto validates the form and, when needed, creates the cost document
' first. It then inserts the row, calls GravarDocumentos, shows the new row in the list chosen by
' the form's Tag, extends that list's report filter and updates any linked cost document, order
' and budget indicators. IncluirRegistoDocumento lets the user pick a file and adds it to
' LVDocumentos, copying it into the documents folder if that is configured. LerDocumentos reloads
' LVDocumentos and Documentos from LinksCadap for the current CodReg, so CodReg must be set before
' it runs.
Imports ObsaRen
Imports ObsaRen.DcMain
Imports ObsaRen.Variaveis
Imports ObsaRen.Rotinas
Imports ObsaRen.Enumeradores
Imports System.IO
Imports WindowsControl

Partial Public Class RegOutro
    Inherits Form

    ''' <summary>
    ''' Returns False and stops early on failed validation, when the user has no access to cost
    ''' documents in item-cost mode, or when the Cadap insert fails. Otherwise it runs every later
    ''' step in order and returns True.
    ''' </summary>
    Public Function IncluirRegisto() As Boolean
        Const NumeroCampos As Byte = 30
        ' One slot per Cadap column, indices 0 to 29, and every slot is filled below. Adding a
        ' column means raising NumeroCampos as well as adding a line.
        Dim Param(NumeroCampos - 1) As ObsaRen.Functions.Param

        'Funcao que verifica se os dados estao correctos
        If Not ValidarDados() Then Return False

        If GBDocCusto.Enabled Then VerificarDocumentoCusto()

        'Caso seja definido o modo por item de custo e codIntDocCusto estiver vazio então inclui imediatamente o documento de custo
        If (Propriedades.TipoCusto Or (Principal.Modulo = "Custos" And Principal.TipoCusto = "Item")) AndAlso CodIntDocCusto = "" Then
            'Se o Sistema de Contabilidade/Tesouraria estiver activo e for custo por item e o utilizador não tiver acesso a Documentos de Despesa/Custo não deixa gravar
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Not Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then Return False
            ' Runs before the parameters are built, so whatever cost-document state it sets is
            ' what Param(1) to Param(3) capture below. DscDocCusto is then locked for the rest of
            ' the entry.
            IncluirDocCusto()
            DscDocCusto.Enabled = False
        End If

        ' The register code is only computed automatically when the user cannot type it. CodReg is
        ' a separate value that becomes the UltAptReg key, the list item tag and the report filter
        ' value below.
        If Not CodRegisto.Enabled Then CalcularCodRegisto()
        CodReg = Funções.CalcularCódigoRegisto()

        'Preenchimento do Param
        Param(0).Campo = "CodTipReg" : Param(0).Tipo = DbType.String : Param(0).Valor = "O"
        Param(1).Campo = "CodGastos" : Param(1).Tipo = DbType.String : Param(1).Valor = CodIntDocCusto
        Param(2).Campo = "CodDocCst" : Param(2).Tipo = DbType.String : Param(2).Valor = CodDocumentoCusto
        Param(3).Campo = "CodTipMov" : Param(3).Tipo = DbType.String : Param(3).Valor = CodDocCusto.Tag
        Param(4).Campo = "CodRefere" : Param(4).Tipo = DbType.String : Param(4).Valor = RefDocumento.Text
        Param(5).Campo = "CodForNcd" : Param(5).Tipo = DbType.String : Param(5).Valor = CodFornecedor.Tag
        ' Declared as Double, but it gets an empty string whenever RegOutroItemAuto is False.
        Param(6).Campo = "UltCodSrv" : Param(6).Tipo = DbType.Double : Param(6).Valor = If(RegOutroItemAuto, CodRegisto.Tag, "")
        Param(7).Campo = "CodAptReg" : Param(7).Tipo = DbType.String : Param(7).Valor = CodRegisto.Text
        Param(8).Campo = "DscAptReg" : Param(8).Tipo = DbType.String : Param(8).Valor = DscRegisto.Text
        Param(9).Campo = "DatAptReg" : Param(9).Tipo = DbType.DateTime : Param(9).Valor = Data.DateValue
        ' Each amount is written twice, once through ConverterMoedaGlobal and once through
        ' ConverterMoedaLocal, both using RegMoeda. Base amounts come from the Tag of Custo and
        ' CustoTotal, not their Text.
        Param(10).Campo = "ValAptReg" : Param(10).Tipo = DbType.Double : Param(10).Valor = ConverterMoedaGlobal(CDbl(Custo.Tag), RegMoeda)
        Param(11).Campo = "ValAptRegLoc" : Param(11).Tipo = DbType.Double : Param(11).Valor = ConverterMoedaLocal(CDbl(Custo.Tag), RegMoeda)
        Param(12).Campo = "CodTaxIva" : Param(12).Tipo = DbType.Double : Param(12).Valor = TXIVA.Text
        ' ValIvaReg stores the converted CustoTotal.Tag, while the tax amount itself goes to
        ' ValVliReg below.
        Param(13).Campo = "ValIvaReg" : Param(13).Tipo = DbType.Double : Param(13).Valor = ConverterMoedaGlobal(CDbl(CustoTotal.Tag), RegMoeda)
        Param(14).Campo = "ValIvaRegLoc" : Param(14).Tipo = DbType.Double : Param(14).Valor = ConverterMoedaLocal(CDbl(CustoTotal.Tag), RegMoeda)
        ' Tax amount is cost times rate over 100 before conversion; for example Custo.Tag 200 with
        ' TXIVA 23 gives 200 × 0.23 = 46.
        Param(15).Campo = "ValVliReg" : Param(15).Tipo = DbType.Double : Param(15).Valor = ConverterMoedaGlobal(CDbl(Custo.Tag) * (TXIVA.Text / 100), RegMoeda)
        Param(16).Campo = "ValVliRegLoc" : Param(16).Tipo = DbType.Double : Param(16).Valor = ConverterMoedaLocal(CDbl(Custo.Tag) * (TXIVA.Text / 100), RegMoeda)
        ' Entity flag is "E" only when CenCusto.Tag is "Cliente" and "I" in every other case.
        ' Param(21) takes the cost centre from RegCentroCusto only for "CenCusto" and from
        ' RegCliente in every other case, and Param(22) is empty unless the tag is "Cliente".
        Param(17).Campo = "FlgTipEnt" : Param(17).Tipo = DbType.String : Param(17).Valor = If(CenCusto.Tag = "Cliente", "E", "I")
        Param(18).Campo = "CodOrdClb" : Param(18).Tipo = DbType.String : Param(18).Valor = CodOT.Tag
        Param(19).Campo = "CodObjeto" : Param(19).Tipo = DbType.String : Param(19).Valor = CodObjecto.Tag
        Param(20).Campo = "CodSistem" : Param(20).Tipo = DbType.String : Param(20).Valor = CodSistema
        Param(21).Campo = "CodCenCst" : Param(21).Tipo = DbType.String : Param(21).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)
        Param(22).Campo = "CodCliNte" : Param(22).Tipo = DbType.String : Param(22).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
        Param(23).Campo = "CodConta_" : Param(23).Tipo = DbType.String : Param(23).Valor = CodRubrica.Tag
        Param(24).Campo = "ObsAptReg" : Param(24).Tipo = DbType.String : Param(24).Valor = Observações.Text
        Param(25).Campo = "UltAptReg" : Param(25).Tipo = DbType.Double : Param(25).Valor = CodReg
        Param(26).Campo = "CodMoeda_" : Param(26).Tipo = DbType.String : Param(26).Valor = RegMoeda.CodMoeda
        Param(27).Campo = "VlrMoeda_" : Param(27).Tipo = DbType.Double : Param(27).Valor = RegMoeda.Valor
        Param(28).Campo = "CodRegFun" : Param(28).Tipo = DbType.String : Param(28).Valor = Principal.Utilizador.CodFuncionario
        Param(29).Campo = "DatRegFun" : Param(29).Tipo = DbType.DateTime : Param(29).Valor = Now

        'É preenchido todo o Param e depois é que é inserido
        If Not Funções.BDInserir("Cadap", Param) Then Return False
        GravarDocumentos()

        'Insere o Registo na ListView
        If Me.Tag = "IncluirItemCusto" Then
            Dim Item = New ListViewItem() With {.Tag = "O" & CodReg, .Text = CodDocumentoCusto}
            ' Only this branch replaces line breaks in the description with spaces before showing
            ' it.
            Item.SubItems.Add(CodRegisto.Text.Trim & " - " & DscRegisto.Text.Replace(Environment.NewLine, " ").Trim)
            Item.SubItems.Add(CDbl(Custo.Tag).ToDecimal)
            Item.SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))
            Item.SubItems.Add(If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, ""))
            Item.SubItems.Add(If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, ""))
            Item.SubItems.Add(If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, ""))
            Item.SubItems.Add(If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, ""))
            Item.ImageIndex = 24
            'Adicona o Item a lista
            Item = Principal.ListView.Items.Add(Item)
            If Not Item Is Nothing Then
                Item.Selected = True
                Item.Focused = True
                Item.EnsureVisible()
            End If
            'Adiciona a Actualização do Relatório Para Esta Operação
            If Principal.CondiçãoImpItemCusto = "" Then
                Principal.CondiçãoImpItemCusto &= "AND {Cadap.UltAptReg} = " & CodReg & " "
                Principal.FItemCustoParam.Add("F0770") : Principal.FItemCustoValor.Add(CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim)
                Principal.FItemCusto = Funções.LoadString("F0770") & " " & CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim
            Else
                Principal.CondiçãoImpItemCusto &= "OR {Cadap.UltAptReg} = " & CodReg & " "
                Principal.FItemCustoParam.Add("F0770") : Principal.FItemCustoValor.Add(CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim)
                Principal.FItemCusto &= Environment.NewLine & Funções.LoadString("F0770") & " " & CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim
            End If
        End If
        If Me.Tag = "IncluirRegisto" Then
            Dim Item = New ListViewItem() With {.Tag = CodReg, .Text = CodDocumentoCusto}
            Item.SubItems.Add(CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim)
            Item.SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))
            Item.SubItems.Add(CDbl(Custo.Tag).ToDecimal)
            Item.SubItems.Add(If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, ""))
            Item.SubItems.Add(If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, ""))
            Item.SubItems.Add(If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, ""))
            Item.SubItems.Add(If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, ""))
            'Adicona o Item a lista
            Item = RegOutros.ListView.Items.Add(Item)
            If Not Item Is Nothing Then
                Item.Selected = True
                Item.Focused = True
                Item.EnsureVisible()
            End If
            'Adiciona a Actualização do Relatório Para Esta Operação
            If RegOutros.CondImprimir = "" Then
                RegOutros.CondImprimir &= "AND {Cadap.UltAptReg} = " & CodReg & " "
                RegOutros.FiltroRegOutros = Funções.LoadString("F0112") & " " & CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim
            Else
                RegOutros.CondImprimir &= "OR {Cadap.UltAptReg} = " & CodReg & " "
                RegOutros.FiltroRegOutros &= Environment.NewLine & Funções.LoadString("F0112") & " " & CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim
            End If
        End If
        ' OT mode shows fewer columns and builds no report filter. It flags RegOT.RegAlterado so
        ' the work-order form sees a change.
        If Me.Tag = "IncluirRegistoOT" Then
            Dim Item = New ListViewItem() With {.Tag = CodReg, .Text = CodDocumentoCusto}
            Item.SubItems.Add(CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim)
            Item.SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))
            Item.SubItems.Add(CDbl(Custo.Tag).ToDecimal)
            Item.SubItems.Add(If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, ""))
            Item.ImageIndex = 4
            'Adicona o Item a lista
            Item = RegOT.LV6.Items.Add(Item)
            If Not Item Is Nothing Then
                Item.Selected = True
                Item.Focused = True
                Item.EnsureVisible()
            End If
            RegOT.RegAlterado = True
        End If
        ' Same as the IncluirItemCusto branch except that line breaks in the description are left
        ' as they are.
        If Me.Tag = "RepetirItemCusto" Then
            Dim Item = New ListViewItem() With {.Tag = "O" & CodReg, .Text = CodDocumentoCusto}
            Item.SubItems.Add(CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim)
            Item.SubItems.Add(CDbl(Custo.Tag).ToDecimal)
            Item.SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))
            Item.SubItems.Add(If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, ""))
            Item.SubItems.Add(If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, ""))
            Item.SubItems.Add(If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, ""))
            Item.SubItems.Add(If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, ""))
            Item.ImageIndex = 24
            'Adicona o Item a lista
            Item = Principal.ListView.Items.Add(Item)
            If Not Item Is Nothing Then
                Item.Selected = True
                Item.Focused = True
                Item.EnsureVisible()
            End If
            'Adiciona a Actualização do Relatório Para Esta Operação
            If Principal.CondiçãoImpItemCusto = "" Then
                Principal.CondiçãoImpItemCusto &= "AND {Cadap.UltAptReg} = " & CodReg & " "
                Principal.FItemCustoParam.Add("F0770") : Principal.FItemCustoValor.Add(CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim)
                Principal.FItemCusto = Funções.LoadString("F0770") & " " & CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim
            Else
                Principal.CondiçãoImpItemCusto &= "OR {Cadap.UltAptReg} = " & CodReg & " "
                Principal.FItemCustoParam.Add("F0770") : Principal.FItemCustoValor.Add(CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim)
                Principal.FItemCusto &= Environment.NewLine & Funções.LoadString("F0770") & " " & CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim
            End If
        End If

        'Actualiza o Documento de Custo/Despesa
        If Propriedades.TipoCusto Or CodIntDocCusto <> "" Then ActualizarDocumentoCusto()
        'Após actualizar indica que o documento de custo já está na BD para poder ser depois introduzido mais registos
        CodIntDocCustoBD = CodIntDocCusto

        'Se o Registo estiver ligado a uma encomenda actualiza a recepcao da encomenda e o Estado desta para Recepcao
        If CodIntEncomenda <> -1 Then
            ActualizarRecepcaoEncomenda(CodIntEncomenda, Principal.Utilizador.CodFuncionario)
            ActualizarEncomenda(CodIntEncomenda)
            VerificarDocumentoCustoEncomenda()
        End If

        'Carrega o IVA de Aquisicao
        Funções.CarregarIVACadap(TXIVA)

        ' Validar Orçamento
        If Not Me.Tag = "IncluirRegistoOT" AndAlso Not String.IsNullOrEmpty(CodOT.Tag) Then
            Dim InputIndicador As New InputIndicador With {.Ano = CDate(Data.DateValue).Year, .CodObjeto = CodObjecto.Tag, .CodSistema = CodSistema}
            If CenCusto.Tag = "CenCusto" Then
                InputIndicador.FlgTipEntidade = "I"
                InputIndicador.CodEntidade = RegCentroCusto.CodCenCusto
            ElseIf CenCusto.Tag = "Cliente" Then
                InputIndicador.FlgTipEntidade = "E"
                InputIndicador.CodEntidade = RegCliente.CodCliente
            Else
                InputIndicador.FlgTipEntidade = "I"
                InputIndicador.CodEntidade = RegCentroCusto.CodCenCusto
            End If
            Principal.FAguardarIndicadores.InputIndCustos.Add(InputIndicador)
            ' The request is always queued, but the worker is only started when it is idle,
            ' because RunWorkerAsync on a busy BackgroundWorker throws.
            If Not Principal.FAguardarIndicadores.BWIndCustos.IsBusy Then Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Adds a single chosen file to LVDocumentos. Paths longer than 255 characters or containing an
    ''' apostrophe are rejected with a message and nothing is added.
    ''' </summary>
    Public Sub IncluirRegistoDocumento()
        Dim FileName As String = String.Empty
        Dim OpenFile As New OpenFileDialog
        Dim NameCount As Integer = 0
        Dim FileCopied As Boolean = False

        'Documento de Identificação do Registo
        With OpenFile
            .AddExtension = True
            .CheckFileExists = True
            .CheckPathExists = True
            .Filter = Funções.LoadString("F0817") & " (*.*)|*.*"
            .Multiselect = False
            .Title = Funções.LoadString("F0813")
        End With
        If OpenFile.ShowDialog = DialogResult.OK Then
            Application.DoEvents()
            Dim Item As ListViewItem = Nothing

            'Se estiver marcado no programa, copia o documento para uma pasta de documentos e indica em vez do Path do Ficheiro Original o Path da Pasta de Documentos
            If Ficheiros.CopiarDocumentos Then
                If Directory.Exists(Ficheiros.PastaDocumentos) Then
                    FileName = Ficheiros.PastaDocumentos & "\" & System.IO.Path.GetFileName(OpenFile.FileName)
                    If FileName.Length > 255 Then
                        MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                    ElseIf FileName.Contains("'") Then
                        MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                    Else
                        ' FindItemWithText is only called on a non-empty list.
                        Item = If(LVDocumentos.Items.Count = 0, Nothing, LVDocumentos.FindItemWithText(FileName, False, 0, False))
                        If Item Is Nothing Then
                            'Se Estiver dentro da pasta de Documentos copia 
                            If Not Ficheiros.NaPastaDocumentos(OpenFile.FileName) Then
                                FileName = Ficheiros.PastaDocumentos & "\" & System.IO.Path.GetFileName(OpenFile.FileName)
                                If FileName = OpenFile.FileName Then
                                    FileCopied = True
                                Else
                                    ' Appends an increasing suffix until the name is free. For
                                    ' example, if report.pdf and report_1.pdf both exist, the copy
                                    ' becomes report_2.pdf.
                                    Do While File.Exists(FileName)
                                        Dim Name = System.IO.Path.GetFileNameWithoutExtension(OpenFile.FileName)
                                        NameCount += 1
                                        Name &= "_" & NameCount
                                        FileName = Ficheiros.PastaDocumentos & "\" & Name & System.IO.Path.GetExtension(OpenFile.FileName)
                                    Loop
                                    ' The length is checked again after suffixing. If the suffixed
                                    ' name is over 255 characters, nothing is copied or added and
                                    ' no message is shown.
                                    If FileName.Length <= 255 Then
                                        Cursor = Cursors.WaitCursor
                                        System.Threading.Thread.Sleep(200)
                                        Try
                                            File.Copy(OpenFile.FileName, FileName)
                                            FileCopied = True
                                        Catch ex As Exception
                                            Dim Erro As New Erro With {.Produto = Principal.Produto}
                                            Erro.CodErro.Text = ex.Message
                                            Erro.ShowDialog()
                                        End Try
                                        Cursor = Cursors.Default
                                        Application.DoEvents()
                                    End If
                                End If
                            ElseIf OpenFile.FileName.Length > 255 Then
                                MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                            ElseIf OpenFile.FileName.Contains("'") Then
                                MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                            Else
                                FileName = OpenFile.FileName
                                FileCopied = True
                            End If
                        End If
                        Aplicar.Enabled = True
                    End If
                Else
                    MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            Else
                If OpenFile.FileName.Length > 255 Then
                    MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                ElseIf OpenFile.FileName.Contains("'") Then
                    MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                Else
                    FileName = OpenFile.FileName
                    FileCopied = True
                    Aplicar.Enabled = True
                End If
            End If

            If FileCopied Then
                ' Tag -1 marks a document picked in this session, unlike loaded documents, which
                ' carry their UltAptDoc id.
                Item = New ListViewItem() With {.Tag = -1, .Text = FileName}
                Item = LVDocumentos.Items.Add(Item)
                If Not Item Is Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If
                Funções.RedimListView(LVDocumentos)
            End If
        End If
        LVDocumentos.Select()
        LVDocumentos.Focus()
    End Sub

    ''' <summary>
    ''' Rebuilds Documentos and LVDocumentos from LinksCadap for the current CodReg. The sorter is
    ''' removed while items are added and reapplied once at the end. BeginUpdate/EndUpdate keep the
    ''' list from redrawing during the reload.
    ''' </summary>
    Public Sub LerDocumentos()
        'Vars
        Dim SQL As String = String.Empty
        Dim Lista As New List(Of ListViewItem)

        Documentos.Clear()
        LVDocumentos.Items.Clear()
        LVDocumentos.ListViewItemSorter = Nothing
        LVDocumentos.BeginUpdate()

        ' CodReg is concatenated straight into the SQL as a number.
        SQL = "SELECT UltAptDoc, NomDocMto FROM LinksCadap WHERE UltAptReg = " & CodReg
        Using DsDoc As DataSet = Funções.BDSelect(SQL)
            If DsDoc.Tables.Count <> 0 Then
                Try
                    For Each DrDoc As DataRow In DsDoc.Tables(0).Rows
                        ' Rows whose NomDocMto is null or empty are skipped, so they appear in
                        ' neither Documentos nor the list.
                        If Not DrDoc.IsNull("NomDocMto") Then
                            If Not DrDoc.Item("NomDocMto") = "" Then
                                ' Documentos gets the same UltAptDoc ids, in the same order, as
                                ' the tags of the items built here.
                                Documentos.Add(CInt(DrDoc.Item("UltAptDoc")))
                                Lista.Add(New ListViewItem() With {.Tag = DrDoc.Item("UltAptDoc"), .Text = CStr(DrDoc.Item("NomDocMto"))})
                            End If
                        End If
                    Next
                    ' Items are added in one AddRange after the loop rather than one by one.
                    LVDocumentos.Items.AddRange(Lista.ToArray)
                Catch ex As Exception
                    Dim Erro As New Erro With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            DsDoc.Clear()
        End Using
        Lista.Clear()

        With LVDocumentos
            ' The first item is selected before sorting, so after Sort the selected item may no
            ' longer be at the top.
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSDocumentos
            .Sort()
            .EndUpdate()
        End With
        ' Column widths are recalculated after EndUpdate, once the final contents are in place.
        Funções.RedimListView(LVDocumentos)
    End Sub

End Class
