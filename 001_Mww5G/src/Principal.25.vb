#Region "Imports"

Imports ObsaRen

#End Region

Partial Public Class Principal
    Inherits Form

#Region "Properties"

#End Region

#Region "LoadingDocCusto"
    ''' <summary>
    ''' Fills LVPrincipal from the rows that Condicao selects. If ApagarListagem is True, the list
    ''' is cleared and rebuilt. If False, existing items stay, rows already listed are only
    ''' selected, and new rows are appended, selected and added to CondiçãoImpDocCusto.
    ''' </summary>
    Public Sub CarregarDocumentosCusto(ByVal Condicao As String, ByVal ApagarListagem As Boolean)

        ' DECLARAR AS VARIÁVEIS A UTILIZAR
        Dim FoundIt As Boolean = False
        Dim ListaDocsCusto As New List(Of ListViewItem)
        Dim CodDocCusto As String = String.Empty
        Dim CondiçãoAnterior As String = CondiçãoImpDocCusto

        ' COLOCAR A APLICAÇÃO A ESPERAR ENQUANTO PROCESSA
        Cursor = Cursors.WaitCursor

        ' SE APAGAR LISTAGEM, ENTÃO
        If ApagarListagem Then
            ' LIMPAR ÍNDICE PARA "LISTVIEW.ITEMS" PRETENDIDO (NO CASO EM APREÇO "ITEMS.CLEAR()")
            LVPrincipal.Items.Clear()
        Else
            ' In append mode, the old selection is dropped so that only the rows from this load
            ' end up selected.
            LVPrincipal.SelectedItems.Clear()
        End If

        ' DESATIVAR ORDENAÇÃO DA LISTAGEM
        LVPrincipal.ListViewItemSorter = Nothing

        ' DESATIVA LISTVIEW
        LVPrincipal.BeginUpdate()

        ' LIMPAR MENSAGENS DE PROGRESSO
        StatusItem.Text = ""

        ' ATRIBUIR DADOS
        Application.DoEvents()

        ' SELECIONAR TODOS OS REGISTOS SEGUNDO AS CONDIÇÕES ESPECIFICADAS
        Using BDDocCusto As DataSet = Funções.BDSelect(Condicao)

            ' A zero table count skips the rows, and the empty-list message below still appears if
            ' the list holds nothing.
            If BDDocCusto.Tables.Count Then

                ' An exception stops the loop before AddRange, so none of the items built so far
                ' are added. The cursor, sorting and EndUpdate steps below still run.
                Try
                    ' ENQUANTO ROWS FOR DIFERENTE DE NOTHING FAZ
                    For Each Rows As DataRow In BDDocCusto.Tables(0).Rows

                        ' SE O CODIGO DOC DE CUSTO NÃO FOR VAZIO, ENTÃO
                        If Not Rows.IsNull("CodGastos") AndAlso Rows("CodGastos") <> "" Then

                            Dim ListViewItem As New ListViewItem

                            ' PROCURA NA LISTA SE VAI ENCONTRAR OUTRO REGISTO IGUAL
                            FoundIt = False
                            If Not ApagarListagem Then
                                ' Matching is by Tag against CodGastos. A matched item keeps its
                                ' old text and values and is only selected, not refreshed.
                                ListViewItem = LVPrincipal.Items.OfType(Of ListViewItem)().FirstOrDefault(Function(item) item.Tag = Rows("CodGastos"))
                                If ListViewItem IsNot Nothing Then
                                    ' SE CHEGO AQUI ENTÃO EXISTE UMA ESTRUTURA IGUAL BASEADA EM UMA PROPRIEDADE APENAS
                                    ListViewItem.Selected = True
                                    ListViewItem.Focused = True
                                    FoundIt = True
                                End If
                            End If

                            ' SE NÃO ENCONTROU OUTRO REGISTO IGUAL ENTÃO
                            If Not FoundIt Then

                                ' CRIA UMA INSTÂNCIA DE "LISTVIEW ITEM"
                                ListViewItem = New ListViewItem With {.Tag = If(Not Rows.IsNull("CodGastos"), Rows("CodGastos"), "")}

                                ' GUARDA O CÓDIGO DO DOC NUMA VAR
                                CodDocCusto = If(Not Rows.IsNull("CodDocCst") AndAlso Rows("CodDocCst") <> "", Rows("CodDocCst"), "")

                                ' With no CodDocCst, the code is built from CodTipMov and
                                ' CodRefere. For example, "FT" and "123" give "FT-123", and an
                                ' empty CodTipMov with "123" gives "123".
                                If CodDocCusto = "" Then

                                    ' GUARDA O TITULO DO DOC NUMA VAR
                                    CodDocCusto = If(Not Rows.IsNull("CodTipMov"), Rows("CodTipMov"), "")
                                    If Not Rows.IsNull("CodRefere") AndAlso Rows("CodRefere") <> "" Then
                                        CodDocCusto &= If(CodDocCusto <> "", "-", "") & Rows("CodRefere")
                                    End If
                                End If

                                ' ADICIONA A VARIÁVEL AO TEXTO "CODDOCCUSTO" EXISTENTE NA "LISTVIEW"
                                ListViewItem.Text = CodDocCusto

                                ' ADICIONA A DATA DE CADA DOCUMENTO
                                ListViewItem.SubItems.Add(If(Not Rows.IsNull("DatGastos"), CDate(Rows("DatGastos")).ToString(Propriedades.DateFormat), ""))

                                ' ADICIONA VALORES RESTANTES AOS RESPETIVOS CAMPOS DA "LISTVIEW"
                                ListViewItem.SubItems.Add(If(Not Rows.IsNull("CodForNcd"), Rows("CodForNcd"), ""))
                                ' The sub-items must keep this order (date, supplier, description,
                                ' value, VAT, total) to line up with the columns.
                                ListViewItem.SubItems.Add(If(Not Rows.IsNull("DscGastos"), Rows("DscGastos"), ""))

                                ' SE ESTIVERMOS EM USO DE MOEDA LOCAL, ENTÃO...
                                If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                    ' Local amounts are shown only when MoedaLocal is set and
                                    ' differs from MoedaGlobal. Otherwise the global amounts are
                                    ' used. A null amount shows as 0.
                                    ListViewItem.SubItems.Add(CDbl(If(Not Rows.IsNull("VlrGastosLoc"), Rows("VlrGastosLoc"), 0)).ToDecimal)
                                Else
                                    ListViewItem.SubItems.Add(CDbl(If(Not Rows.IsNull("VlrGastos"), Rows("VlrGastos"), 0)).ToDecimal)
                                End If

                                ' SE ESTIVERMOS EM USO DE MOEDA LOCAL, ENTÃO...
                                If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                    ListViewItem.SubItems.Add(CDbl(If(Not Rows.IsNull("IvaGastosLoc"), Rows("IvaGastosLoc"), 0)).ToDecimal)
                                Else
                                    ListViewItem.SubItems.Add(CDbl(If(Not Rows.IsNull("IvaGastos"), Rows("IvaGastos"), 0)).ToDecimal)
                                End If

                                ' SE ESTIVERMOS EM USO DE MOEDA LOCAL, ENTÃO...
                                If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                    ListViewItem.SubItems.Add(CDbl(If(Not Rows.IsNull("ImpGastosLoc"), Rows("ImpGastosLoc"), 0)).ToDecimal)
                                Else
                                    ListViewItem.SubItems.Add(CDbl(If(Not Rows.IsNull("ImpGastos"), Rows("ImpGastos"), 0)).ToDecimal)
                                End If

                                ' DEFINIR AS IMAGENS
                                ListViewItem.ImageIndex = -1

                                ' The status is compared in upper case. A status outside I, P, N
                                ' and S leaves ImageIndex at -1, so no image is shown.
                                If Not Rows.IsNull("StaDocCst") Then
                                    Select Case Rows("StaDocCst").ToString.ToUpper
                                        Case "I"    ' I - CHAMA A IMAGEM PARA DOCUMENTOS ANULADOS
                                            ListViewItem.ImageIndex = 18
                                        Case "P"    ' P - CHAMA A IMAGEM PARA DOCUMENTOS PAGOS
                                            ListViewItem.ImageIndex = 19
                                        Case "N"
                                            ListViewItem.ImageIndex = 17
                                        Case "S"
                                            ListViewItem.ImageIndex = 20
                                    End Select
                                End If

                                ' FLGACTIVO = FALSE - LINHA A CINZENTO (IMAGEM ID = 41)
                                If Rows.IsNull("FlgActivo") Or
                                    (Not Rows.IsNull("FlgActivo") AndAlso CBool(Rows("FlgActivo"))) Then

                                    ' A null FlgActivo counts as active.
                                    ListViewItem.ForeColor = SystemColors.WindowText
                                Else

                                    ' A COR SELECIONA É O CINZENTO
                                    ListViewItem.ForeColor = Color.Gray
                                    ' This runs after the status image is set, so an inactive
                                    ' document always shows image 41 whatever its status.
                                    ListViewItem.ImageIndex = 41
                                End If

                                ' Only in append mode are new items selected and added to the
                                ' print condition. A full reload leaves CondiçãoImpDocCusto
                                ' unchanged.
                                If ApagarListagem Then
                                    ' ADICIONAR A LISTA ORIGINAL COM OS ITEMS EXISTENTES + NOVO ITEM
                                    ListaDocsCusto.Add(ListViewItem)
                                Else
                                    ' SELECIONAR ITEM QUANDO ESTÁ EM RECARGA SE O ITEM NÃO EXISTIA
                                    ListViewItem.Selected = True
                                    ' The first term gets "AND " and each later one gets "OR ".
                                    ' Two codes A and B give "AND {Gastos.CodGastos} = 'A' OR
                                    ' {Gastos.CodGastos} = 'B' ". The shared condition keeps
                                    ' growing across calls and is never reset here.
                                    ListViewItem.Focused = True

                                    ' ADICIONAR A LISTA ORIGINAL COM OS ITEMS EXISTENTES + NOVO ITEM
                                    ListaDocsCusto.Add(ListViewItem)

                                    ' ADICIONA A CONDIÇÃO DE IMPRESSÃO (CÓDIGO DO DOCUMENTO DE CUSTO)
                                    CondiçãoImpDocCusto &= If(CondiçãoImpDocCusto = "", "AND ", "OR ") & "{Gastos.CodGastos} = '" & Funções.FixString(CStr(Rows("CodGastos"))) & "' "

                                End If

                            End If

                        End If

                    Next

                    ' SE LISTA ORIGINAL TIVER ENTRADAS, ENTÃO ...
                    If ListaDocsCusto.Count Then

                        ' ACRESCENTAR TODAS AS ENTRADAS DE UMA VEZ
                        LVPrincipal.Items.AddRange(ListaDocsCusto.ToArray)

                    End If

                Catch ex As Exception

                    ' REPOR A CONDIÇÃO DE IMPRESSÃO, POIS NENHUM ITEM FOI ACRESCENTADO
                    CondiçãoImpDocCusto = CondiçãoAnterior

                    ' MENSAGEM DE APRESENTAÇÃO DE ERRO
                    With New Erro With {.Produto = Produto}

                        .CodErro.Text = ex.Message

                        ' MOSTRAR ERRO
                        .ShowDialog()

                    End With

                End Try

            End If

            BDDocCusto.Clear()

        End Using

        ' GUARDAR AS PREFERÊNCIAS
        SaveListView()

        ' ORDENAR A LISTA
        LVPrincipal.ListViewItemSorter = CSDocCusto

        ' The sorter was removed before loading so AddRange would not sort on each insert. The
        ' list is sorted once here instead.
        LVPrincipal.Sort()

        ' AJUSTAR LARGURA DAS COLUNAS
        Funções.RedimListView(LVPrincipal)

        ' ACTIVA LISTVIEW
        LVPrincipal.EndUpdate()

        ' An empty list disables LBLVLimpar and shows the no-records message.
        If LVPrincipal.Items.Count Then

            ' ACTUALIZAR STATUS 
            StatusItem.Text = LVPrincipal.Items.Count & " " & Funções.LoadString("F0421")

            LBLVLimpar.Enabled = True

        Else


            ' ACTUALIZAR STATUS 
            StatusItem.Text = ""

            LBLVLimpar.Enabled = False

            ' MENSGAEM "NAO EXISTEM REGISTOS"
            MsgBox(Funções.LoadString("F1090"), vbInformation, Funções.LoadString("F0020"))

        End If

        ' COLOCAR CURSOR NORMAL
        Cursor = Cursors.Default

    End Sub

#End Region

End Class
