' Records a new supply entry for an object. After validation and permission checks it writes one
' row to the Cadap table, can pair it with a warehouse exit and a cost document, and refreshes the
' object's yearly indicators. It then appends a matching row to whichever listing opened the form,
' chosen by the form's Tag. Codes picked on the form travel in the controls' Tag properties, while
' related records such as RegObjecto, RegArtigo, RegMoeda and RegCliente supply further column
' values. CodReg, computed once per insert, is the shared key: it goes into UltAptReg and is
' reused for the rollback delete, the list item tags and the report selection formulas. A second
' routine lets the user attach a file to LVDocumentos, copying it into the common documents folder
' when that mode is on.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Threading
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.VisualBasic.PowerPacks
Imports VB = Microsoft.VisualBasic
Imports ObsaRen

Partial Public Class RegAbast
    Inherits Form

    ''' <summary>
    ''' Returns False without inserting when validation fails, when a consumption document is needed
    ''' but the user lacks CST001 access, or when the Cadap insert fails. A failed warehouse exit
    ''' returns False after deleting the new row. The indicators and on-screen listings are touched
    ''' only after the row and its documents are stored, so a False result leaves the lists
    ''' unchanged.
    ''' </summary>
    Public Function IncluirRegisto() As Boolean

        ' Verificar os dados escritos
        If Not ValidarDados() Then Return False

        ' Tem que se incluir um documento de custo?
        If GBDocCusto.Enabled Then VerificarDocumentoCusto()

        ' Tem que se incluir um documento de consumo?
        If (Propriedades.TipoCusto = True Or (Modulo = "Custos" And TipoCusto = "Item")) AndAlso CodIntDocCusto = "" AndAlso Licenciamento.VerificarCORC(Utilizador, True) Then

            ' Tem acesso à opção para incluir documentos?
            If Funções.VerificarAcesso(Utilizador, "CST001", True) Then

                ' A consumption document is created here only when none is linked yet
                ' (CodIntDocCusto empty) and the licence check passes. Disabling the description
                ' afterwards stops it being edited once the document exists.
                IncluirDocCusto()
                DscDocCusto.Enabled = False
            Else

                ' Sair, pois não tem permissões para criar documentos de consumo
                Return False
            End If
        End If

        ' CodReg is taken before the parameters are built because the same value is stored in
        ' UltAptReg and later identifies the row for the rollback delete, the list item tags and
        ' the print conditions.
        CodReg = Funções.CalcularCódigoRegisto()

        ' Dim Parametros(36) gives 37 slots, indexes 0 to 36, and the whole array is passed to
        ' BDInserir, so adding a column means raising the bound and filling the new slot.
        Dim Parametros(36) As Functions.Param
        Parametros(0).Campo = "CodTipReg" : Parametros(0).Tipo = DbType.String : Parametros(0).Valor = "A"
        Parametros(1).Campo = "CodGastos" : Parametros(1).Tipo = DbType.String : Parametros(1).Valor = CodIntDocCusto
        Parametros(2).Campo = "CodDocCst" : Parametros(2).Tipo = DbType.String : Parametros(2).Valor = CodDocumentoCusto
        ' Codes selected on the form are read from the controls' Tag, while text shown to the user
        ' comes from Text.
        Parametros(3).Campo = "CodTipMov" : Parametros(3).Tipo = DbType.String : Parametros(3).Valor = CodDocCusto.Tag
        Parametros(4).Campo = "CodRefere" : Parametros(4).Tipo = DbType.String : Parametros(4).Valor = RefDocumento.Text
        Parametros(5).Campo = "CodForNcd" : Parametros(5).Tipo = DbType.String : Parametros(5).Valor = CodFornecedor.Tag
        Parametros(6).Campo = "FlgArmaze" : Parametros(6).Tipo = DbType.Boolean : Parametros(6).Valor = OPSaidaArmazem.Checked
        Parametros(7).Campo = "CodObjeto" : Parametros(7).Tipo = DbType.String : Parametros(7).Valor = CodObjecto.Tag
        Parametros(8).Campo = "CodSistem" : Parametros(8).Tipo = DbType.String : Parametros(8).Valor = RegObjecto.CodSistema
        Parametros(9).Campo = "CodFunCnr" : Parametros(9).Tipo = DbType.String : Parametros(9).Valor = CodOperador.Tag
        Parametros(10).Campo = "CodEspCld" : Parametros(10).Tipo = DbType.String : Parametros(10).Valor = RegFuncionario.CodEspecialidade
        Parametros(11).Campo = "CodArtigo" : Parametros(11).Tipo = DbType.String : Parametros(11).Valor = CodArtigo.Tag
        ' The date and time go in as one concatenated string (the date control's value, a space
        ' and the Hora text) for a DateTime parameter.
        Parametros(12).Campo = "DatAptReg" : Parametros(12).Tipo = DbType.DateTime : Parametros(12).Valor = Data.DateValue & " " & Hora.Text
        Parametros(13).Campo = "ObjRegAtu" : Parametros(13).Tipo = DbType.Double : Parametros(13).Valor = RegTotal.Tag
        Parametros(14).Campo = "ObjRegPar" : Parametros(14).Tipo = DbType.Double : Parametros(14).Valor = RegParcial.Tag
        Parametros(15).Campo = "QtdArtigo" : Parametros(15).Tipo = DbType.Double : Parametros(15).Valor = Quantidade.Tag
        ' Unit cost is stored twice, converted to the global currency and to the local one from
        ' the record currency RegMoeda, whose code and rate are also saved in slots 33 and 34.
        Parametros(16).Campo = "CstArtigo" : Parametros(16).Tipo = DbType.Double : Parametros(16).Valor = Main.ConverterMoedaGlobal(CDbl(CustoUnitario.Tag), RegMoeda)
        Parametros(17).Campo = "CstArtigoLoc" : Parametros(17).Tipo = DbType.Double : Parametros(17).Valor = Main.ConverterMoedaLocal(CDbl(CustoUnitario.Tag), RegMoeda)
        ' Net value is quantity times unit cost before conversion, e.g. 40 × 1.5 = 60.
        Parametros(18).Campo = "ValAptReg" : Parametros(18).Tipo = DbType.Double : Parametros(18).Valor = Main.ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)
        Parametros(19).Campo = "ValAptRegLoc" : Parametros(19).Tipo = DbType.Double : Parametros(19).Valor = Main.ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)
        Parametros(20).Campo = "CodTaxIva" : Parametros(20).Tipo = DbType.Double : Parametros(20).Valor = TXIVA.Text
        ' ValIvaReg receives the CustoTotal tag, while the tax amount computed from the rate goes
        ' to ValVliReg below.
        Parametros(21).Campo = "ValIvaReg" : Parametros(21).Tipo = DbType.Double : Parametros(21).Valor = Main.ConverterMoedaGlobal(CDbl(CustoTotal.Tag), RegMoeda)
        Parametros(22).Campo = "ValIvaRegLoc" : Parametros(22).Tipo = DbType.Double : Parametros(22).Valor = Main.ConverterMoedaLocal(CDbl(CustoTotal.Tag), RegMoeda)
        ' Tax amount is quantity × unit cost × rate / 100. With 40, 1.5 and a TXIVA of 23 that is
        ' 60 × 0.23 = 13.8, which is then converted. TXIVA.Text must hold a number or CDbl throws.
        Parametros(23).Campo = "ValVliReg" : Parametros(23).Tipo = DbType.Double : Parametros(23).Valor = Main.ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100.0), RegMoeda)
        Parametros(24).Campo = "ValVliRegLoc" : Parametros(24).Tipo = DbType.Double : Parametros(24).Valor = Main.ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100.0), RegMoeda)
        Parametros(25).Campo = "FlgTipEnt" : Parametros(25).Tipo = DbType.String : Parametros(25).Valor = If(CenCusto.Tag = "Cliente", "E", "I")
        Parametros(26).Campo = "CodCenCst" : Parametros(26).Tipo = DbType.String : Parametros(26).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)
        Parametros(27).Campo = "CodCliNte" : Parametros(27).Tipo = DbType.String : Parametros(27).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
        Parametros(28).Campo = "CodConta_" : Parametros(28).Tipo = DbType.String : Parametros(28).Valor = CodRubrica.Tag
        Parametros(29).Campo = "ObsAptReg" : Parametros(29).Tipo = DbType.String : Parametros(29).Valor = Observações.Text
        Parametros(30).Campo = "UltAptReg" : Parametros(30).Tipo = DbType.Double : Parametros(30).Valor = CodReg
        Parametros(31).Campo = "ObjRegIni" : Parametros(31).Tipo = DbType.Double : Parametros(31).Valor = RegAntInicial
        Parametros(32).Campo = "ObjRegCon" : Parametros(32).Tipo = DbType.Double : Parametros(32).Valor = RegAntContador
        Parametros(33).Campo = "CodMoeda_" : Parametros(33).Tipo = DbType.String : Parametros(33).Valor = RegMoeda.CodMoeda
        Parametros(34).Campo = "VlrMoeda_" : Parametros(34).Tipo = DbType.Double : Parametros(34).Valor = RegMoeda.Valor
        ' Audit columns hold the logged-in user's employee code and the current clock time, not
        ' the record's own date.
        Parametros(35).Campo = "CodRegFun" : Parametros(35).Tipo = DbType.String : Parametros(35).Valor = Utilizador.CodFuncionario
        Parametros(36).Campo = "DatRegFun" : Parametros(36).Tipo = DbType.DateTime : Parametros(36).Valor = Now
        ' If the warehouse exit that follows fails, the row inserted here is removed again by
        ' matching UltAptReg to CodReg.
        If Not Funções.BDInserir("Cadap", Parametros) Then Return False

        ' Já houve alguma saída de artigos?
        If OPSaidaArmazem.Checked Then

            ' Inclui uma saída de armazém e apaga o respectivo registo de abastecimento?
            If Not IncluirSaidaArmazem() Then

                ' Apagar o registo de abastecimento que acabou de ser inserido
                Funções.BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & CStr(CodReg))

                ' Sair com insucesso
                Return False
            End If
        End If

        ' Gravar os documentos associados ao movimento de consumo
        GravarDocumentos()

        ' Recalcular os indicadores do objecto no ano anterior?
        If RegObjecto.DatObjecto.Year <= CDate(Data.DateValue).Year - 1 Then
            ' The record date decides which years are recalculated: the previous year only when
            ' the object's date falls in or before it, the record's year always, and the next year
            ' only once the clock has reached it. For a record in year Y on an object dated Y-2,
            ' entered in a later year, Y-1, Y and Y+1 are recalculated; entered during Y itself,
            ' Y+1 is skipped.
            Indicadores.CalcularRegFuncObjecto(RegObjecto.CodObjecto, CDate(Data.DateValue).Year - 1, True, Nothing)
        End If
        Indicadores.CalcularRegFuncObjecto(RegObjecto.CodObjecto, CDate(Data.DateValue).Year, True, Nothing)

        ' Calcular os tempos de funcionamento no ano seguinte?
        If Now.Year >= CDate(Data.DateValue).Year + 1 Then Indicadores.CalcularRegFuncObjecto(RegObjecto.CodObjecto, CDate(Data.DateValue).Year + 1, True, Nothing)

        ' Calcular os tempos de funcionamento no objecto?
        CalcularTemposFuncionamento()

        ' Incluir o registo na listagem dos itens de custo
        If Tag = "IncluirItemCusto" Then

            ' Crias um item para a listagem geral
            Dim lvItemCusto = New ListViewItem With {
                .Tag = "A" & CStr(CodReg),
                .Text = CodDocumentoCusto
            }
            ' This description text is built three times: here, for the filter value and for the
            ' filter caption. It holds the total with culture group separators, the article code,
            ' the optional unit and the quantity, so a change to one copy should be mirrored in
            ' the others. A total of 12345.6 shows as 12,346 under an English culture.
            lvItemCusto.SubItems.Add(CDbl(RegTotal.Text).ToString("#,##0") & " - " & CodArtigo.Text & If(RegArtigo.UndArtigo <> "", " - " & RegArtigo.UndArtigo, "") & CDbl(Quantidade.Tag).ToDecimal())
            lvItemCusto.SubItems.Add((CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)).ToDecimal())
            lvItemCusto.SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))
            lvItemCusto.SubItems.Add("")
            lvItemCusto.SubItems.Add(If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, ""))
            lvItemCusto.SubItems.Add(If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, ""))
            lvItemCusto.SubItems.Add(If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, ""))
            lvItemCusto.ForeColor = If(OPSaidaArmazem.Checked, Color.Gray, SystemColors.ControlText)
            ' Gray text and image 34 mark rows that also produced a warehouse exit; other rows use
            ' the normal colour and image 33. The item tag is "A" followed by CodReg.
            lvItemCusto.ImageIndex = If(OPSaidaArmazem.Checked, 34, 33)
            ' Items.Add returns the item it inserted, which is then selected, focused and scrolled
            ' into view.
            lvItemCusto = Principal.ListView.Items.Add(lvItemCusto)
            If Not lvItemCusto Is Nothing Then
                lvItemCusto.Selected = True
                lvItemCusto.Focused = True
                lvItemCusto.EnsureVisible()
            End If

            ' Mais uma linha para a impressão
            CondiçãoImpItemCusto += If(CondiçãoImpItemCusto = "", "AND ", "OR ") & "{Cadap.UltAptReg} = " & CStr(CodReg) & " "

            ' Mais uma Linha para o Fitro
            FItemCustoParam.Add("F0770")
            ' The print condition just built starts with AND for the first record and joins later
            ' ones with OR. Codes 101 then 102 give "AND {Cadap.UltAptReg} = 101 OR
            ' {Cadap.UltAptReg} = 102 ". The filter keeps parallel lists of the label key F0770
            ' and the value text.
            FItemCustoValor.Add(CDbl(RegTotal.Text).ToString("#,##0") & " - " & CodArtigo.Text & If(RegArtigo.UndArtigo <> "", " - " & RegArtigo.UndArtigo, "") & CDbl(Quantidade.Tag).ToDecimal())

            ' String que irá mostrar o filtro
            FItemCusto &= If(FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0770") & " " &
                          CDbl(RegTotal.Text).ToString("#,##0") & " - " & CodArtigo.Text & If(RegArtigo.UndArtigo <> "", " - " & RegArtigo.UndArtigo, "") & CDbl(Quantidade.Tag).ToDecimal()
        End If

        ' Incluir o registo na listagem dos abastecimentos
        If Tag = "IncluirRegisto" Then

            ' Crias um item para a listagem geral
            Dim LvItem As ListViewItem = New ListViewItem With {
                        .Tag = CodReg,
                        .Text = CodDocumentoCusto
                    }
            ' Supply listing rows are tagged with the bare numeric CodReg and show the date with
            ' hours and minutes appended to the configured date format.
            LvItem.SubItems.Add(If(Not String.IsNullOrEmpty(CodArtigo.Tag), CodArtigo.Tag, ""))
            LvItem.SubItems.Add(RegArtigo.DscArtigo)
            LvItem.SubItems.Add(CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm"))
            LvItem.SubItems.Add(Funções.FormatarNumero(CDbl(RegTotal.Tag)))
            LvItem.SubItems.Add(RegObjecto.UndFuncionamento)
            LvItem.SubItems.Add(CDbl(Quantidade.Tag).ToDecimal)
            LvItem.SubItems.Add(RegArtigo.UndArtigo)
            LvItem.SubItems.Add((CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)).ToDecimal)
            LvItem.SubItems.Add(If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, ""))
            LvItem.SubItems.Add(If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, ""))
            LvItem.SubItems.Add(If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, ""))
            LvItem.ForeColor = If(OPSaidaArmazem.Checked, Color.Gray, SystemColors.ControlText)
            ' Image 1 with gray text marks a record with a warehouse exit; image 0 marks one
            ' without.
            LvItem.ImageIndex = If(OPSaidaArmazem.Checked, 1, 0)
            LvItem = RegAbastecimento.ListView.Items.Add(LvItem)
            If Not LvItem Is Nothing Then
                LvItem.Selected = True
                LvItem.Focused = True
                LvItem.EnsureVisible()
            End If

            ' Mais uma linha para a impressão das abastecimentos
            RegAbastecimento.CondImprimir &= "OR {Cadap.UltAptReg} = " & CStr(CodReg) & " "

            ' Mais uma Linha para o Fitro do artigo
            Dim MaisLinha = If(Produto = "AWW" Or Produto = "AWWE", "F1764", "F0771")
            ' Unlike the item-cost condition, the supply print condition always appends with OR
            ' and never adds an AND of its own. The filter caption uses label F1764 for the AWW
            ' and AWWE products and F0771 otherwise, followed by the object text and the date.
            RegAbastecimento.FiltroRegAbastecimento &= If(RegAbastecimento.FiltroRegAbastecimento = "", "", Environment.NewLine) & Funções.LoadString(MaisLinha) & " " & CodObjecto.Text & " " & Funções.LoadString("F0772") & " " & Data.DateValue

        End If

        ' Incluir o registo na listagem dos movimentos de armazém
        If Tag = "IncluirSaidaArmazem" Then

            ' Crias um item para a listagem geral
            Dim LvItem As ListViewItem = New ListViewItem With {
                        .Tag = CodIntMovimento,
                        .Text = CodDocumentoCusto
                    }
            ' Warehouse-movement rows are tagged with CodIntMovimento instead of CodReg and lead
            ' with the operator code.
            LvItem.SubItems.Add(CodOperador.Tag)
            LvItem.SubItems.Add(If(Not String.IsNullOrEmpty(CodArtigo.Tag), CodArtigo.Tag, ""))
            LvItem.SubItems.Add(RegArtigo.DscArtigo)
            LvItem.SubItems.Add(CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm"))
            LvItem.SubItems.Add(Funções.FormatarNumero(CDbl(RegTotal.Tag)))
            LvItem.SubItems.Add(RegObjecto.UndFuncionamento)
            LvItem.SubItems.Add(CDbl(Quantidade.Tag).ToDecimal)
            LvItem.SubItems.Add(RegArtigo.UndArtigo)
            ' The value here uses the article's stored cost RegArtigo.CstArtigo, not the unit cost
            ' typed on the form as the other two listings do.
            LvItem.SubItems.Add((CDbl(Quantidade.Tag) * RegArtigo.CstArtigo).ToDecimal)
            LvItem.SubItems.Add(If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, ""))
            LvItem.SubItems.Add(If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, ""))
            LvItem.SubItems.Add(If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, ""))
            LvItem.ForeColor = If(OPSaidaArmazem.Checked, Color.Gray, SystemColors.ControlText)
            LvItem.ImageIndex = If(OPSaidaArmazem.Checked, 7, 6)
            ' After the row is added, the movements print condition follows the same AND-then-OR
            ' pattern on {Movimentos.UltMovMto}. The filter line reads label F1983, then the date,
            ' the article text, the quantity and the optional unit.
            LvItem = MovArmazem.ListView.Items.Add(LvItem)
            If Not LvItem Is Nothing Then
                LvItem.Selected = True
                LvItem.Focused = True
                LvItem.EnsureVisible()
            End If

            ' Mais uma linha para a impressão do mapa de movimentos de artigos
            MovArmazem.CondImprimir &= If(MovArmazem.CondImprimir = "", "AND ", "OR ") &
                                       "{Movimentos.UltMovMto} = " & CStr(CodIntMovimento) & " "

            ' Filtro para os movimentos lançados por abastecimentos
            MovArmazem.FiltroMovArmazem &= If(MovArmazem.FiltroMovArmazem = "", "", Environment.NewLine) & Funções.LoadString("F1983") & ": " &
                                           CDate(Data.DateValue).ToString(Propriedades.DateFormat) & " - " & RegArtigo.Texto & " - " & CDbl(Quantidade.Tag).ToDecimal & If(RegArtigo.UndArtigo <> "", " - " & RegArtigo.UndArtigo, "")
        End If

        ' Actualizar os custos caso tenha sido inserido um documento de custo
        If Propriedades.TipoCusto = True Or CodIntDocCusto <> "" Then ActualizarDocumentoCusto()

        ' Actualizar o anterior do Cadap
        CodIntDocCustoBD = CodIntDocCusto

        ' By now ActualizarDocumentoCusto has run whenever costs are configured globally or a cost
        ' document is linked, and CodIntDocCustoBD holds the linked document. TXIVA is handed to
        ' CarregarIVACadap as the last step, after every use of its value above.
        Funções.CarregarIVACadap(TXIVA)

        Return True
    End Function

    ''' <summary>
    ''' Lets the user pick one file and adds its path to LVDocumentos. When
    ''' Ficheiros.CopiarDocumentos is set, the path is placed in the common folder, copying the file
    ''' there under a free name if needed. Otherwise the picked path is listed as is. Paths over 255
    ''' characters or containing an apostrophe are refused.
    ''' </summary>
    Public Sub IncluirRegistoDocumento()

        ' Abre um ficheiro para inclusão de novo documento
        With New OpenFileDialog
            .AddExtension = True
            .CheckFileExists = True
            .CheckPathExists = True
            .Filter = Funções.LoadString("F0817") & " (*.*)|*.*"
            .Multiselect = False
            .Title = Funções.LoadString("F0813")
            If .ShowDialog() = DialogResult.OK Then
                ' DoEvents lets the form repaint once the dialog has closed, before any checking
                ' or copying starts.
                Application.DoEvents()
                Dim NomeDoc As String = ""
                Dim DescDoc As Integer = 0
                Dim Sucesso As Boolean = False
                Dim lvDoc As ListViewItem = Nothing

                ' Se estiver para copiar (mesma pasta que o servidor)
                If Ficheiros.CopiarDocumentos Then
                    ' In copy mode the common folder must exist; otherwise only the F2967 message
                    ' is shown and nothing is added.
                    If Directory.Exists(Ficheiros.PastaDocumentos) Then
                        NomeDoc = Ficheiros.PastaDocumentos & "\" & Path.GetFileName(.FileName)
                        ' The length and apostrophe checks here apply to the destination path
                        ' (folder plus file name), not to the picked path.
                        If NomeDoc.Length > 255 Then
                            MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) 'Não é possível copiar o anexo escolhido! <Demasiado nome>
                        ElseIf NomeDoc.Contains("'") Then
                            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else
                            ' A path already listed (ignoring case) is not added again.
                            lvDoc = If(LVDocumentos.Items.Count = 0, Nothing, LVDocumentos.FindItemWithText(NomeDoc, False, 0, False))
                            ' Only a path not yet listed goes on; a duplicate is skipped without a
                            ' message but still enables Aplicar below.
                            If lvDoc Is Nothing Then
                                ' NaPastaDocumentos decides whether the picked file already lives
                                ' in the common folder; if it does not, the file is copied in.
                                If Not Ficheiros.NaPastaDocumentos(.FileName) Then

                                    ' O utilizador está a tentar adicionar um documento localizado noutra pasta
                                    NomeDoc = Ficheiros.PastaDocumentos & "\" & Path.GetFileName(.FileName)
                                    ' When the destination equals the source path, no copy is made
                                    ' and the path is accepted as is.
                                    If NomeDoc <> .FileName Then

                                        ' Se já existir, acrescentar um número a frente do nome
                                        Do While (File.Exists(NomeDoc))
                                            ' The base name is rebuilt from the original on each
                                            ' pass, so suffixes replace rather than stack. With
                                            ' report.pdf and report_1.pdf present, the loop
                                            ' settles on report_2.pdf.
                                            Dim NextFileName = Path.GetFileNameWithoutExtension(.FileName)
                                            DescDoc += 1
                                            NextFileName &= "_" & CStr(DescDoc)
                                            NomeDoc = Ficheiros.PastaDocumentos & "\" & NextFileName & Path.GetExtension(.FileName)
                                        Loop
                                        ' The length limit is checked again because the suffix can
                                        ' push the name past 255. If it does, nothing is copied
                                        ' and Sucesso stays False.
                                        If NomeDoc.Length <= 255 Then
                                            ' A wait cursor and a short pause mark the copy.
                                            ' File.Copy without overwrite throws if the target
                                            ' appeared meanwhile. Any exception is shown in the
                                            ' Erro dialog and leaves Sucesso False, so the file is
                                            ' not listed.
                                            Cursor = Cursors.WaitCursor : Thread.Sleep(200)
                                            Try
                                                File.Copy(.FileName, NomeDoc)
                                                Sucesso = True
                                            Catch excp As Exception
                                                With New Erro
                                                    .Produto = Produto
                                                    .CodErro.Text = excp.Message
                                                    .ShowDialog()
                                                End With
                                            End Try
                                            Cursor = Cursors.Default
                                            Application.DoEvents()
                                        End If
                                    Else
                                        Sucesso = True
                                    End If
                                ' For a file already inside the common folder, the checks apply to
                                ' its own full path, which is then used unchanged.
                                ElseIf .FileName.Length > 255 Then
                                    MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) ' Não é possível copiar o anexo escolhido! <Demasiado nome>
                                ElseIf .FileName.Contains("'") Then
                                    MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Else

                                    ' O utilizador já seleccionou um documento da mesma pasta que os outros documentos
                                    NomeDoc = .FileName
                                    Sucesso = True
                                End If
                            End If
                            ' Aplicar is enabled once the destination name has passed its checks,
                            ' even when the file was a duplicate or the copy failed.
                            Aplicar.Enabled = True
                        End If
                    Else
                        MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) ' A pasta comum para os anexos não é válida.
                    End If
                Else
                    ' Without copy mode, the picked path itself is validated and referenced where
                    ' it is.
                    If .FileName.Length > 255 Then
                        MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) ' Não é possível copiar o anexo escolhido! <Demasiado nome>
                    ElseIf .FileName.Contains("'") Then
                        MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Else
                        NomeDoc = .FileName
                        Sucesso = True
                        Aplicar.Enabled = True
                    End If
                End If

                ' Se sucesso na opção anterior então copiar o anexo para o servidor
                If Sucesso Then
                    ' New entries carry Tag -1.
                    lvDoc = New ListViewItem With {
                        .Tag = -1,
                        .Text = NomeDoc
                    }
                    lvDoc = LVDocumentos.Items.Add(lvDoc)
                    If Not lvDoc Is Nothing Then
                        lvDoc.Selected = True
                        lvDoc.Focused = True
                        lvDoc.EnsureVisible()
                    End If
                    Funções.RedimListView(LVDocumentos)
                End If
            End If
        End With
        ' Focus returns to the documents list whatever the outcome, including a cancelled dialog.
        LVDocumentos.Select()
        LVDocumentos.Focus()
    End Sub

End Class
