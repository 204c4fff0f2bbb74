Imports System.Threading
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Parametros

Partial Public Class RegArt
    Inherits System.Windows.Forms.Form

    ' #################################
    ' ### ESTRUTURAS E VARIÁVEIS ASSOCIADAS OBJECTOS DA APLICAÇÂO PARA USO LOCAL E GLOBAL
    ' #################################
    ' ### ESTRUTURAS E CLASSES ASSOCIADAS E UTILIZADAS LOCALMENTE
    ' ### ESTRUTURAS E CLASSES ASSOCIADAS E UTILIZADAS GLOBALMENTE

    ' ### VARIÁVEIS GLOBAIS PARA UTILIZAÇÃO LOCAL

    ' ### VARIÁVEIS GLOBAIS PARA UTILIZAÇÃO GLOBAL

    ' ### CONTROLOS DO FORMULÁRIO

    ' #################################
    ' ### PROCEDIMENTOS PARA O LISTVIEW DOS DOCUMENTOS ASSOCIADOS AO REGISTO
    ' #################################

    Public Sub IncluirRegistoDocumento()
        Dim Ficheiro As String = String.Empty
        Dim LinhaDocumento As ListViewItem
        Dim OpenDocumentoFile As New OpenFileDialog
        Dim AddIndexDocumento As Integer = 0
        Dim OkDoc As Boolean = False

        ' ### PROCEDIMENTO PARA INCLUIR DOCUMENTOS ASSOCIADOS A ESTE REGISTO
        ' ### OBTER O NOME DO DOCUMENTO FONTE PARA INCLUIR A LISTA DE DOCUMENTOS
        With OpenDocumentoFile
            .AddExtension = True
            .CheckFileExists = True
            .CheckPathExists = True
            .Filter = Funções.LoadString("F0817") & " (*.*)|*.*"
            .Multiselect = False
            .Title = Funções.LoadString("F0813")
            ' ### OBTER O DOCUMENTO ESCOLHIDO PELO UTILIZADOR
            If .ShowDialog = DialogResult.OK Then
                Application.DoEvents()
                ' ### LIMPAR A LINHA DO DOCUMENTO ANTES DE VERIFICAR SE JÁ EXISTE O DOCUMENTO NA LISTA
                LinhaDocumento = Nothing
                If Ficheiros.CopiarDocumentos Then
                    ' ### AO SELECIONAR A OPÇÃO DE COPIAR NA APLICAÇÃO OBRIGA A MESMA A TER A INDICAÇÃO DE UMA PASTA DE DOCUMENTOS
                    ' ### CONFIRMAR A EXISTENCIA DA PASTA DE DOCUMENTOS 
                    If System.IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                        ' ### COM A EXISTENCIA DA PASTA DE DOCUMENTOS, PROCURA SE O FICHEIRO JA EXISTE NA LISTA DE ITEMS
                        Ficheiro = Ficheiros.PastaDocumentos & "\" & System.IO.Path.GetFileName(.FileName)
                        ' The limit is checked on the target path inside the documents folder, not
                        ' on the source path.
                        If Ficheiro.Length > 255 Then
                            ' ### CONFIRMAR SE O NOME DO FICHEIRO É MAIOR QUE 255 CARACTERES --> NÃO SERÁ POSSÍVEL ABRIR O DOCUMENTO
                            MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        ElseIf Ficheiro.Contains("'") Then
                            ' ### CONFIRMAR SE O NOME DO FICHEIRO (CONSIDERANDO O PATH) TEM CARACTERES INVÁLIDOS PARA PESQUISA
                            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else
                            ' ### PROCURAR NA LISTA UM ITEM COM O NOME DO DOCUMENTO
                            LinhaDocumento = If(LVDocumentos.Items.Count = 0, Nothing, LVDocumentos.FindItemWithText(.FileName, False, 0, False))
                            ' The chosen file counts as present only when its full path equals
                            ' the text of a listed item.
                            If LinhaDocumento Is Nothing Then
                                ' ### SE O DOCUMENTO ÀCTUAL NÃO FOR O DOCUMENTO DA PASTA DE DOCUMENTOS PROCURA SE SERÁ NECESSÁRIO GENERALIZAR UM NOME
                                If Not Ficheiros.NaPastaDocumentos(.FileName) Then
                                    ' ### SE A FONTE DO DOCUMENTO NÃO É A MESMA QUE SE ENCONTRA NA PASTA DE DOCUMENTOS
                                    ' ### SE EXISTIR COMPLETAR O NOME COM UM ÍNDICE CRESCENTE 
                                    Ficheiro = Ficheiros.PastaDocumentos & "\" & System.IO.Path.GetFileName(.FileName)
                                    If Ficheiro <> .FileName Then
                                        ' ### ENQUANTO O NOME JÁ EXISTIR NA PASTA PROCURA UM NOVO NOME
                                        While IO.File.Exists(Ficheiro)
                                            ' The base name is always taken from the source file,
                                            ' so suffixes replace each other instead of stacking:
                                            ' if report.pdf and report_1.pdf exist, the loop tries
                                            ' report_1.pdf and then settles on report_2.pdf.
                                            Dim NomeFicheiro As String = System.IO.Path.GetFileNameWithoutExtension(.FileName)
                                            AddIndexDocumento += 1
                                            NomeFicheiro = NomeFicheiro & "_" & AddIndexDocumento
                                            Ficheiro = Ficheiros.PastaDocumentos & "\" & NomeFicheiro & System.IO.Path.GetExtension(.FileName)
                                        End While
                                        ' When the indexed name is too long, OkDoc stays False, so
                                        ' nothing is copied or listed and no message is shown.
                                        If Ficheiro.Length > 255 Then
                                            ' ### NÃO FOI POSSÍVEL ENCONTRAR UM NOME QUE POSSA SER GRAVADO NA PASTA DE DOCUMENTOS DEVIDO A DIMENSÃO DO NOME ---> IGNORAR O NOME
                                        Else
                                            ' ### COPIAR O DOCUMENTO DA PASTA FONTE PARA A PASTA DE DOCUMENTOS
                                            Cursor = Cursors.WaitCursor
                                            Thread.Sleep(200)
                                            Try
                                                ' File.Copy is called without overwrite, so it
                                                ' throws if the target exists or the copy fails; the
                                                ' error dialog shows the message and the document is
                                                ' not listed.
                                                System.IO.File.Copy(.FileName, Ficheiro)
                                                OkDoc = True
                                            Catch ex As Exception
                                                Dim FormErro As New Erro With {.Produto = Principal.Produto}
                                                FormErro.CodErro.Text = ex.Message
                                                FormErro.ShowDialog()
                                            End Try
                                            Cursor = Cursors.Default
                                            Application.DoEvents()
                                        End If
                                    Else
                                        ' ### INCLUI O DOCUMENTO NA LISTA
                                        OkDoc = True
                                    End If
                                ElseIf .FileName.Length > 255 Then
                                    MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                ElseIf .FileName.Contains("'") Then
                                    MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Else
                                    ' ### INCLUI O DOCUMENTO NA LISTA
                                    Ficheiro = .FileName
                                    OkDoc = True
                                End If
                            Else
                                ' INDICA A EXISTENCIA DO DOCUMENTO NA LISTA DE DOCUMENTOS
                            End If
                            Aplicar.Enabled = True
                        End If
                    Else
                        ' ### PASTA INEXISTENTE OU SEM PERMISSÕES PARA EXECUTAR OPERAÇÕES EM PASTAS E FICHEIROS
                        MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                Else
                    ' ### SEM OPÇÃO DE COPIA COLOCA O DOCUMENTO ORIGINAL NA LISTA DA APLICAÇÃO
                    If .FileName.Length > 255 Then
                        ' ### CONFIRMAR SE O NOME DO FICHEIRO É MAIOR QUE 255 CARACTERES --> NÃO SERÁ POSSÍVEL ABRIR O DOCUMENTO
                        MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    ElseIf .FileName.Contains("'") Then
                        ' ### CONFIRMAR SE O NOME DO FICHEIRO (CONSIDERANDO O PATH) TEM CARACTERES INVÁLIDOS PARA PESQUISA
                        MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    ElseIf LVDocumentos.Items.Count <> 0 AndAlso LVDocumentos.FindItemWithText(.FileName, False, 0, False) IsNot Nothing Then
                        ' INDICA A EXISTENCIA DO DOCUMENTO NA LISTA DE DOCUMENTOS
                    Else
                        ' ### UTILIZAR O NOME ORIGINAL DO DOCUMENTO
                        Ficheiro = .FileName
                        OkDoc = True
                        Aplicar.Enabled = True
                    End If
                End If
                ' ### COM UM NOME AFECTO AO DOCUMENTO INSERE O MESMO NA LISTA PARA GRAVAÇÃO
                If OkDoc Then
                    ' ### INSERE O ITEM NO LISTVIEW
                    LinhaDocumento = New ListViewItem With {.Tag = -1, .Text = Ficheiro}
                    ' Tag -1 marks a document added in this session; rows loaded by LerDocumentos
                    ' carry their UltAptDoc id in Tag instead.
                    LinhaDocumento = LVDocumentos.Items.Add(LinhaDocumento)
                    If LinhaDocumento IsNot Nothing Then
                        LinhaDocumento.Selected = True
                        LinhaDocumento.Focused = True
                        LinhaDocumento.EnsureVisible()
                    End If
                    ' ### REDIMENSIONAR AS COLUNAS DO LISTVIEW
                    Funções.RedimListView(LVDocumentos)
                End If
            End If
        End With
        ' ### SELECCIONAR E FOCAR NA LISTA DE DOCUMENTOS
        LVDocumentos.Select()
        LVDocumentos.Focus()
    End Sub

    ' #################################
    ' ### FUNÇÕES PARA GESTÃO DE ARTIGOS COM AFECTAÇÃO DE SAÍDAS DE ARMAZÉM
    ' #################################

    Public Function IncluirSaidaArmazem() As Boolean
        ' ### PARÂMETROS DE UTILIZAÇÃO LOCAL
        ' ### PARÂMETROS "VARS" UTILIZADOS PELAS FUNÇÕES DA BASE DE DADOS
        Dim Args(19) As Param
        Dim Val(0) As Param
        ' ### EXECUTAR UMA SAÍDA ARMAZÉM
        ' ### OBTER O ÚLTIMO REGISTO DE MOVIMENTO ASSOCIADO A ENTRADAS/SAÍDAS DE ARMAZÉM
        CodIntMovimento = Funções.CalcularCódigoMovimento

        ' ### GRAVAR O REGISTO NA BASE DE DADOS TABELA MOVIMENTOS, MOVIMENTOS DE SAÍDAS DE ARMAZÉM
        Args(0).Campo = "UltMovMto"
        Args(0).Tipo = DbType.Double
        ' The same movement code is reused for the lot movement and for the Cadap update below, so
        ' it must not change during this function.
        Args(0).Valor = CodIntMovimento
        Args(1).Campo = "CodMovMto"
        Args(1).Tipo = DbType.String
        Args(1).Valor = "S"
        Args(2).Campo = "DatMovMto"
        Args(2).Tipo = DbType.DateTime
        ' Date and time are joined as text, so the value must parse as the control's date format
        ' followed by the HH:mm time.
        Args(2).Valor = Data.DateValue & " " & Hora.Text
        Args(3).Campo = "UltEntrda"
        Args(3).Tipo = DbType.Double
        Args(3).Valor = ""
        Args(4).Campo = "UltAptReg"
        Args(4).Tipo = DbType.Double
        Args(4).Valor = CodReg
        Args(5).Campo = "CodArmaze"
        Args(5).Tipo = DbType.String
        Args(5).Valor = CodArmazem.Tag
        Args(6).Campo = "CodFunCnr"
        Args(6).Tipo = DbType.String
        Args(6).Valor = CodFuncionario.Tag
        Args(7).Campo = "ItmMovMto"
        Args(7).Tipo = DbType.Double
        Args(7).Valor = ""
        Args(8).Campo = "CodArtigo"
        Args(8).Tipo = DbType.String
        Args(8).Valor = CodArtigo.Tag
        ' ### LOTE DO ARTIGO
        Args(9).Campo = "CodLotArt"
        Args(9).Tipo = DbType.String
        Args(9).Valor = CodLote.Tag
        Args(10).Campo = "QtdMovMto"
        Args(10).Tipo = DbType.Double
        ' The quantity is stored negative because this is an issue, while the value fields below
        ' stay positive. Quantidade.Tag holds the net quantity set in LerItemCusto.
        Args(10).Valor = -CDbl(Quantidade.Tag)
        Args(11).Campo = "CstMovMto"
        Args(11).Tipo = DbType.Double
        ' The unit cost comes from the item record, not from the CustoUnitario field on the form.
        Args(11).Valor = RegArtigo.CstArtigo
        Args(12).Campo = "ValMovMto"
        Args(12).Tipo = DbType.Double
        Args(12).Valor = CDbl(Quantidade.Tag) * RegArtigo.CstArtigo
        Args(13).Campo = "CodTaxIva"
        Args(13).Tipo = DbType.Double
        Args(13).Valor = TXIVA.Text
        Args(14).Campo = "ValIvaMov"
        Args(14).Tipo = DbType.Double
        ' Value including VAT: 4 units at 2.5 with a rate of 23 give 4 * 2.5 * 1.23 = 12.3.
        ' TXIVA.Text must convert with CDbl, otherwise the call throws before anything is
        ' inserted.
        Args(14).Valor = CDbl(Quantidade.Tag) * RegArtigo.CstArtigo * (1 + (CDbl(TXIVA.Text) / 100))
        Args(15).Campo = "ValVliMov"
        Args(15).Tipo = DbType.Double
        ' VAT amount only: with the same numbers, 4 * 2.5 * 0.23 = 2.3.
        Args(15).Valor = CDbl(Quantidade.Tag) * RegArtigo.CstArtigo * (CDbl(TXIVA.Text) / 100)
        Args(16).Campo = "CodConta_"
        Args(16).Tipo = DbType.String
        Args(16).Valor = CodRubrica.Tag
        Args(17).Campo = "FlgCnsLid"
        Args(17).Tipo = DbType.Boolean
        Args(17).Valor = True
        Args(18).Campo = "CodFunCri"
        Args(18).Tipo = DbType.String
        Args(18).Valor = Principal.Utilizador.CodFuncionario
        Args(19).Campo = "DatCriado"
        Args(19).Tipo = DbType.DateTime
        Args(19).Valor = Now()
        If Funções.BDInserir("Movimentos", Args) Then
            ' ### INCLUIR CONTROLO LOTES NOS MOVIMENTOS DE LOTES, EXECUTAR ANTES DE CONSOLIDAR O ARTIGO PARA OBTER SALDOS ACTUALIZADOS
            If RegArtigo.Lotes Then Funções.CriarMovimentoLote(CodIntMovimento)
            ' ### PROCEDIMENTO DE ACTUALIZAR INFORMAÇÂO NO ARTIGO PARA CADA ENTRADA/SAÍDA
            ' ### ACTUALIZAR QTDARMAZEM, SALDOARMAZEM, CSTARTIGO DEPOIS DO MOVIMENTO ACTUALIZADO
            Funções.ConsolidarArtigo(CodArmazem.Tag, CodArtigo.Tag)
            ' ### ACTUALIZAR SALDO EM ARMAZÉM
            Main.ActualizarSaldoArtigo(CodArmazem.Tag, CodArtigo.Tag)
            ' ### ACTUALIZAR INFORMAÇÃO DO MOVIMENTO ASSOCIADO NA TABELA DE CADAP
            Val(0).Campo = "UltMovMto"
            Val(0).Tipo = DbType.Double
            Val(0).Valor = CodIntMovimento
            ' A False result does not mean nothing was written: once the insert succeeds, the
            ' movement, the lot movement and the item balances are already stored before this
            ' Cadap update is tried.
            If Funções.BDActualizar("Cadap", Val, "UltAptReg = " & CodReg) Then Return True
        End If
        Return False
    End Function

    ' ######################################
    ' ### PROCEDIMENTOS PARA LER O REGISTO DE CUSTO NAS TABELAS / FORMULÁRIO
    ' ######################################

    ' ### PROCEDIMENTOS PARA LER OS DOCUMENTOS ASSOCIADOS
    Public Sub LerDocumentos()
        ' ### PROCEDIMENTOS LOCAIS
        Dim FRS As String = String.Empty
        Dim LVRowsDoc As New List(Of ListViewItem)
        ' ### LIMPAR CONTADORES ASSOCIADOS A DOCUMENTOS
        Documentos.Clear()
        ' ### LER OS DOCUMENTOS DO CUSTO EXISTENTES E ASSOCIADO AO CÓDIGO ÚNICO NA BASE DE DADOS
        LVDocumentos.Items.Clear()
        ' ### RETIRAR A ORDENAÇÃO DURANTE O CARREGAMENTO DOS DOCUMENTOS
        LVDocumentos.ListViewItemSorter = Nothing
        ' Drawing stays suspended until EndUpdate below, which must remain reachable on every
        ' path, including when the query returns no table.
        LVDocumentos.BeginUpdate()
        FRS = "SELECT UltAptDoc, NomDocMto FROM LinksCadap WHERE UltAptReg = " & CodReg
        Using BS As DataSet = Funções.BDSelect(FRS)
            If BS.Tables.Count <> 0 Then
                Try
                    For Each BR As DataRow In BS.Tables(0).Rows
                        ' Rows with a null or empty name are skipped and their id is not kept in
                        ' Documentos.
                        If Not BR.IsNull("NomDocMto") Then
                            If BR("NomDocMto") <> "" Then
                                Documentos.Add(BR("UltAptDoc"))
                                LVRowsDoc.Add(New ListViewItem With {.Tag = BR("UltAptDoc"), .Text = BR("NomDocMto")})
                            Else
                                ' ### ERRO NO REGISTO DO DOCUMENTO --> IGNORAR O REGISTO
                            End If
                        End If
                    Next
                    ' An exception inside the loop leaves Documentos with the ids collected so far
                    ' while the list view receives no rows.
                    LVDocumentos.Items.AddRange(LVRowsDoc.ToArray)
                Catch ex As Exception
                    Dim FormErro As New Erro With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If
            BS.Clear()
        End Using
        ' ### LIMPAR O ARRAY DE ITEMS
        LVRowsDoc.Clear()
        With LVDocumentos
            ' ### INICIALIZAR O PRIMEIRO ITEM --> SEMPRE O PRIMEIRO REGISTO
            If .Items.Count <> 0 Then
                ' The first item is selected before Sort runs, so the selected document is the
                ' first row read from the table, which need not be the first one shown once
                ' sorted.
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
            ' ### REPOR A ORDENAÇÃO DOS DOCUMENTOS
            .ListViewItemSorter = CSDocumentos
            .Sort()
            .EndUpdate()
            ' ### REDIMENSIONAR AS COLUNAS DO LISTVIEW
            Funções.RedimListView(LVDocumentos)
        End With
    End Sub

    Public Sub LerItemCusto()
        ' ### CASO EXISTA UM MOVIMENTO DE SAÍDA DE ARMAZÉM ASSOCIADO --> CODFUNCIONÁRIO, ARMAZÉM E PEDIDO DE ARMAZÉM
        ' ### PROCEDIMENTO LOCAL
        Dim FRS As String = String.Empty
        Dim ArtigoAssociado As Boolean = False
        ' Alterar stays False while the fields are filled and is set True only after the documents
        ' are read at the end.
        Alterar = False
        ' ### PARA CADAP
        FRS = "SELECT Cadap.UltMovMto, Cadap.UltRqcEnc, Cadap.FlgArmaze, Movimentos.CodFunCnr, Cadap.UltReqInt, Movimentos.CodArmaze, Cadap.ItmEncArt, " _
                & "Cadap.CodArtigo, Movimentos.CodLotArt, Cadap.DatAptReg, Cadap.QtdArtigo, Cadap.QtdArtDev, Cadap.CstArtigo, Cadap.CstArtigoLoc, " _
                & "Cadap.CodTaxIva, Cadap.ValIvaReg, Cadap.ValIvaRegLoc, Cadap.FlgTipEnt, Cadap.CodOrdClb, Cadap.CodObjeto, Cadap.CodSistem, " _
                & "Cadap.CodCenCst, Cadap.CodCliNte, Cadap.CodConta_, Cadap.ObsAptReg, Gastos.FlgActivo, Cadap.CodMoeda_, Cadap.VlrMoeda_ " _
                & "FROM ((Cadap LEFT JOIN Movimentos ON Cadap.UltAptReg = Movimentos.UltAptReg) LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) " _
                & "WHERE Cadap.UltAptReg = " & CodReg
        Using BS As DataSet = Funções.BDSelect(FRS)
            If BS.Tables.Count <> 0 Then
                If BS.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' Only the first row is read; the LEFT JOIN returns one row per movement
                        ' linked to the record.
                        With BS.Tables(0).Rows(0)
                            ' -1 means no stock movement or order is linked to the record.
                            CodIntMovimento = If(Not .IsNull("UltMovMto"), .Item("UltMovMto"), -1)
                            CodIntEncomenda = If(Not .IsNull("UltRqcEnc"), .Item("UltRqcEnc"), -1)
                            ArtigoAssociado = If(Not .IsNull("FlgArmaze"), .Item("FlgArmaze"), False)
                            ' ### DESACTIVAR FUNCIONÁRIOS E ARMAZÉM QUANDO NÃO EXISTE FLAG DE ARMAZÉM DO ARTIGO ACTIVA
                            DesactivarArtigo(ArtigoAssociado)
                            If ArtigoAssociado Then
                                ' ### REGISTO DE CUSTO ESTÁ ASSOCIADO A ARTIGO DE ARMAZÉM
                                ' ------------------------
                                ' ### FUNCIONÁRIO DO MOVIMENTO ASSOCIADO
                                ' ------------------------
                                CodFuncionario.Tag = If(Not .IsNull("CodFunCnr"), .Item("CodFunCnr"), "")
                                CarregarFuncionario()
                                ' ------------------------
                                ' ### PEDIDO DE ARMAZÉM ASSOCIADO AO REGISTO
                                ' ------------------------
                                PedArmazem.Text = If(Not .IsNull("UltReqInt") AndAlso CInt(.Item("UltReqInt")) <> -1 AndAlso CInt(.Item("UltReqInt")) <> 0, CInt(.Item("UltReqInt")).ToString("0000000"), "")
                                ' ------------------------
                                ' ### ARMAZÉM DO MOVIMENTO ASSOCIADO
                                ' ------------------------
                                CodArmazem.Tag = If(Not .IsNull("CodArmaze"), .Item("CodArmaze"), "")
                                CarregarArmazem()
                            Else
                                ' Records not linked to a stock item clear employee, warehouse
                                ' request and warehouse.
                                CodFuncionario.Tag = ""
                                CarregarFuncionario()
                                PedArmazem.Text = ""
                                CodArmazem.Tag = ""
                                CarregarArmazem()
                            End If
                            ' ------------------------
                            ' ### ITEM DO LINK COM TABELA DE ARTIGOS NA BASE DE DADOS
                            ' ------------------------
                            ItemArtigo = If(Not .IsNull("ItmEncArt"), .Item("ItmEncArt"), -1)
                            ' ------------------------
                            ' ### CÓDIGO DE ARTIGO NO CUSTO
                            ' ------------------------
                            CodArtigo.Tag = If(Not .IsNull("CodArtigo"), .Item("CodArtigo"), "")
                            CarregarArtigo()
                            ' ------------------------
                            ' ### CÓDIGO DE LOTE NO CUSTO QUE REPRESENTA O LOTE NO ARTIGO
                            ' ------------------------
                            CodLote.Tag = If(ArtigoAssociado AndAlso Not .IsNull("CodLotart"), .Item("CodLotArt"), "")
                            ' The lot is read only for records linked to a warehouse item;
                            ' otherwise it is cleared.
                            CarregarLote()
                            ' ------------------------
                            ' ### DATA DO CUSTO
                            ' ------------------------
                            Data.DateValue = If(Not .IsNull("DatAptReg"), CDate(.Item("DatAptReg")).ToString(Propriedades.DateFormat), "")
                            ' ------------------------
                            ' ### HORA DO CUSTO
                            ' ------------------------
                            Hora.Text = If(Not .IsNull("DatAptReg"), CDate(.Item("DatAptReg")).ToString("HH:mm"), "")
                            ' ------------------------
                            ' ### QUANTIDADE DA SAÍDA DE ARMAZÉM DO CUSTO, DEVOLUÇÕES TOTAIS OU PARCIAIS
                            ' ------------------------
                            QuantSaidaArmazem = If(Not .IsNull("QtdArtigo"), .Item("QtdArtigo"), 0)
                            ' Net quantity still issued: QtdArtigo 10 with QtdArtDev 3 gives 7;
                            ' returns above the issued amount are clamped to 0 on the next line.
                            ' QuantSaidaArmazem keeps the gross 10.
                            Quantidade.Tag = If(Not .IsNull("QtdArtigo"), .Item("QtdArtigo"), 0) - If(Not .IsNull("QtdArtDev"), .Item("QtdArtDev"), 0)
                            If CDbl(Quantidade.Tag) < 0 Then Quantidade.Tag = 0
                            Quantidade.Text = Quantidade.Tag
                            ' ------------------------
                            ' ### CUSTO UNITÁRIO DO ARTIGO
                            ' ------------------------
                            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                ' Local-currency columns are used only when a local currency is
                                ' set and differs from the global one; "#,##0.000" shows 1234.5 as
                                ' 1,234.500 with the current culture's separators.
                                CustoUnitario.Tag = If(Not .IsNull("CstArtigoLoc"), .Item("CstArtigoLoc"), 0)
                                CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")
                            Else
                                CustoUnitario.Tag = If(Not .IsNull("CstArtigo"), .Item("CstArtigo"), 0)
                                CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")
                            End If
                            ' ### TAXA DE IVA ASSOCIADO AO ARTIGO
                            If Not .IsNull("CodTaxIva") Then
                                ' When the rate is not an exact list entry, it is written into the
                                ' combo text so it still shows.
                                If TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal) <> -1 Then
                                    TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal)
                                Else
                                    TXIVA.Text = CDbl(.Item("CodTaxIva")).ToDecimal
                                End If
                            End If
                            ' ### CUSTO TOTAL PARA A UNIDADE DE REGISTO
                            ' ------------------------
                            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                CustoTotal.Tag = If(Not .IsNull("ValIvaRegLoc"), .Item("ValIvaRegLoc"), 0)
                                CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                            Else
                                CustoTotal.Tag = If(Not .IsNull("ValIvaReg"), .Item("ValIvaReg"), 0)
                                CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
                            End If
                            ' ------------------------
                            ' ### CÓDIGO DA OT
                            ' ------------------------
                            CodOT.Tag = If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), "")
                            CarregarOT()
                            ' Must follow CarregarOT, which is where RegOT1 is filled; the record
                            ' is locked only when the OT state is exactly "HI".
                            RegBloqueado = RegOT1.EstadoOT = "HI"
                            ' ------------------------
                            ' ### CÓDIGO DO OBJECTO
                            ' ------------------------
                            CodObjecto.Tag = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                            CarregarObjecto()
                            ' ------------------------
                            ' ### SUB CÓDIGO DO OBJECTO
                            ' ------------------------
                            CodSistema = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")
                            ' ------------------------
                            ' ### ORIGEM DO CENTRO DE CUSTO
                            ' ------------------------
                            If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                CenCusto.Tag = "CenCusto"
                            ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                CenCusto.Tag = "Cliente"
                            Else
                                CenCusto.Tag = "CenCusto"
                            End If
                            VerificarOrigem()
                            ' ------------------------
                            ' ### CÓDIGO DE CENTRO DE CUSTO OU DE CLIENTE CONFORME A ORIGEM
                            ' ------------------------
                            If CenCusto.Tag = "CenCusto" Then
                                CodCenCusto.Tag = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                CarregarCentroCusto()
                            ElseIf CenCusto.Tag = "Cliente" Then
                                CodCenCusto.Tag = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                                CarregarCliente()
                            End If
                            ' ------------------------
                            ' ### CÓDIGO DA RUBRICA NA BASE DE DADOS
                            ' ------------------------
                            CodRubrica.Tag = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                            CarregarRubrica()
                            ' ------------------------
                            ' ### OBSERVAÇÕES DO REGISTO
                            ' ------------------------
                            Observacoes.Text = If(Not .IsNull("ObsAptReg"), .Item("ObsAptReg"), "")
                            ' ------------------------
                            ' ### DOCUMENTO DE CUSTO ESTÁ ACTIVO?
                            ' ------------------------
                            DocCustoArquivado = If(Not .IsNull("FlgActivo"), Not CBool(.Item("FlgActivo")), False)
                            ' ------------------------
                            ' ### MOEDA E VALOR DA MOEDA ESCOLHIDA
                            ' ------------------------
                            RegMoeda.CodMoeda = If(Not .IsNull("CodMoeda_"), .Item("CodMoeda_"), "")
                            ' A missing exchange rate defaults to 1.
                            RegMoeda.Valor = If(Not .IsNull("VlrMoeda_"), .Item("VlrMoeda_"), 1)
                        End With
                    Catch ex As Exception
                        ' Fields set before the failure keep their values; buttons, documents and
                        ' Alterar are still processed after the block.
                        Dim FormErro As New Erro With {.Produto = Principal.Produto}
                        FormErro.CodErro.Text = ex.Message
                        FormErro.ShowDialog()
                    End Try
                End If
            End If
            BS.Clear()
        End Using
        ' Runs even when no row was found for CodReg.
        VerificarBotões()
        LerDocumentos()
        Alterar = True
    End Sub

End Class
