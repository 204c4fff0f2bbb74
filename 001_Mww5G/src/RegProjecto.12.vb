' Links work orders to the project shown in this form, either by attaching existing orders picked
' in a multi-select dialog or by creating a new programmed order for each picked asset. Both paths
' write to the Calibra table first. Only after a successful write do they add a row to LVOT and
' the order code to OTS, so the list, OTS and the database stay in step. Each row's text is a
' sequence number taken from the LVOT row count, and the same number is stored as NroOrdClb. After
' the loop both paths resize and sort LVOT, recompute the project cost and refresh the project
' state.
Imports ObsaRen

Partial Public Class RegProjecto
    Inherits System.Windows.Forms.Form

#Region "Declarações"

#End Region

#Region "Associar OT's"

    ''' <summary>
    ''' Attaches existing orders chosen in SelTiposTrabalho to this project. For each chosen code
    ''' not already in LVOT it reads the Calibra row and refuses the order when another project
    ''' holds it. Otherwise it stamps the project and sequence number on the order, sums its cost
    ''' records and adds a list row with state, alarm icon and costs. Each order read from the
    ''' database is handled inside its own Try, so a failing order shows the error dialog and the
    ''' loop goes on with the next one.
    ''' </summary>
    Public Sub SeleccionarOTAgrupar()

        'Variaveis de leitura e tratamento dos dados do subprograma
        Dim OTAlarme As New OTAlarme
        Dim Sql As String = String.Empty
        Dim DatProOTs As Date = Nothing
        Dim TabelaTmp As New DataSet
        Dim TablaTMP As String = String.Empty
        Dim Parametros(1) As Functions.Param
        Dim OTJaExiste As Boolean = False
        Dim Sucesso As Boolean = True
        Dim DscEstadoOT As String = String.Empty
        Dim EtqOT As String = String.Empty

        'Custos OT
        Dim TotalCustoMO As Double = 0
        Dim TotalCustoMat As Double = 0
        Dim TotalCustoServ As Double = 0

        'Criar instância do form de selecção
        Dim newFrmSelParam = SelTiposTrabalho
        ' MultiOTS lets the dialog return several selected rows; each row's Text is an order code
        ' that is matched against Calibra.CodOrdClb.
        newFrmSelParam.MultiOTS = True

        'Abrir form de selecção
        If newFrmSelParam.ShowDialog() = DialogResult.OK Then

            'Obter o objecto alarmes
            OTAlarme = Propriedades.OTAlarmes

            'Limpar a selecção
            LVOT.SelectedItems.Clear()

            'Para cada item seleccionado criar registos 
            For Each itm As ListViewItem In newFrmSelParam.LVParam.SelectedItems

                ' These flags are declared once outside the loop, so they are reset here; without
                ' this, a rejected order would make the following orders fail too, and one order's
                ' costs would leak into the next row.
                OTJaExiste = False
                Sucesso = True

                'Zerar custos
                TotalCustoMO = 0
                TotalCustoMat = 0
                TotalCustoServ = 0

                EtqOT = ""
                DscEstadoOT = ""

                'Seleccionar a OT caso já exista
                With LVOT
                    ' Rows in LVOT keep the order code in Tag, so a match means the order is
                    ' already linked; that row is selected and scrolled into view instead of being
                    ' added twice.
                    Dim Item = (From li In .Items.Cast(Of ListViewItem).AsEnumerable Where CStr(li.Tag) = itm.Text).FirstOrDefault

                    If Item IsNot Nothing Then
                        Item.Selected = True
                        Item.Focused = True
                        Item.EnsureVisible()
                        OTJaExiste = True
                    End If

                End With

                If Not OTJaExiste Then

                    'Query
                    Sql = "SELECT Calibra.UltPrjeto, Calibra.DscOrdClb, Calibra.StaOrdClb, Calibra.DatProClb, Calibra.CodObjeto," _
                        & " Objectos.DscObjeto, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, Calibra.DatUltClb, Calibra.PrdOrdClb," _
                        & " Calibra.NroPrdClb, Calibra.NroPrdReg, Objectos.ObjFunDia FROM ((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto)" _
                        & " LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb)" _
                        & " WHERE Calibra.CodOrdClb = '" & Funções.FixString(itm.Text) & "'"

                    ' Only the first returned row is used; an order code with no Calibra row is
                    ' skipped silently, with no message.
                    Using Dados = Funções.BDSelect(Sql)

                        If Dados.Tables.Count <> 0 Then

                            If Dados.Tables(0).Rows.Count <> 0 Then

                                Try

                                    'Verificar se a OT não se encontra associada a outro projecto
                                    If Not Dados.Tables(0).Rows(0).IsNull("UltPrjeto") Then
                                        ' A stored UltPrjeto of 0 or -1 counts as unassigned, and
                                        ' a value equal to CodIntProjecto is this project, so only
                                        ' another project number rejects the order. Example:
                                        ' UltPrjeto 17 with CodIntProjecto 17 passes; UltPrjeto 23
                                        ' shows the F3756 message naming the order code and its
                                        ' second column.
                                        If CInt(Dados.Tables(0).Rows(0)("UltPrjeto")) <> 0 And CInt(Dados.Tables(0).Rows(0)("UltPrjeto")) <> -1 Then
                                            If CInt(Dados.Tables(0).Rows(0)("UltPrjeto")) <> CodIntProjecto Then
                                                MsgBox(Funções.LoadString("F3756") & System.Environment.NewLine & System.Environment.NewLine _
                                                       & " - " & itm.Text & " - " & itm.SubItems(1).Text, vbExclamation + vbOKOnly, Funções.LoadString("F0020"))
                                                Sucesso = False
                                            End If
                                        End If
                                    End If

                                    If Sucesso Then

                                        'Entidade
                                        If Not Dados.Tables(0).Rows(0).IsNull("CodObjeto") Then

                                            ' Sub item 2 of the new row becomes "code" or "code -
                                            ' description"; SeleccionarOTCriar relies on this
                                            ' exact format to find assets that already have an
                                            ' order.
                                            If Dados.Tables(0).Rows(0)("CodObjeto") <> "" Then

                                                EtqOT = Dados.Tables(0).Rows(0)("CodObjeto")

                                                If Not Dados.Tables(0).Rows(0).IsNull("DscObjeto") Then
                                                    If Dados.Tables(0).Rows(0)("DscObjeto") <> "" Then EtqOT &= " - " & Dados.Tables(0).Rows(0)("DscObjeto")
                                                End If

                                            End If

                                        End If

                                        ' Sub item 1 shows the order code, followed by " - " and
                                        ' DscOrdClb when that description is present and not
                                        ' empty.
                                        DscEstadoOT = itm.Text

                                        'Verificar se tem de acrescentar o nome da OT
                                        If Not Dados.Tables(0).Rows(0).IsNull("DscOrdClb") Then
                                            If Dados.Tables(0).Rows(0)("DscOrdClb") <> "" Then DscEstadoOT &= " - " & Dados.Tables(0).Rows(0)("DscOrdClb")
                                        End If

                                        'Paramatros para a Inserção do Registo
                                        Parametros(0).Campo = "UltPrjeto"
                                        Parametros(0).Tipo = DbType.Double
                                        Parametros(0).Valor = CodIntProjecto

                                        Parametros(1).Campo = "NroOrdClb"
                                        Parametros(1).Tipo = DbType.Double
                                        ' The sequence number is the row count before this order's
                                        ' row is added, so 4 rows give 5, and the new row shows
                                        ' the same value as "005". If the update fails, nothing is
                                        ' added to the list.
                                        Parametros(1).Valor = LVOT.Items.Count + 1

                                        'Criar o registo na tabela
                                        If Funções.BDActualizar("Calibra", Parametros, "CodOrdClb = '" & Funções.FixString(itm.Text) & "'", Utilizador) Then

                                            ''''''''''''''''''''
                                            'Calcular os Custos
                                            ''''''''''''''''''''
                                            'Sql
                                            Sql = "SELECT Cadap.CodTipReg, SUM(Cadap.ValAptReg) As Total, SUM(Cadap.ValAptRegLoc) As TotalLoc " _
                                                & " FROM (Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb)" _
                                                & " WHERE (Cadap.CodTipReg = 'H' OR Cadap.CodTipReg = 'M' OR Cadap.CodTipReg = 'O' OR Cadap.CodTipReg = 'U')" _
                                                & " AND Calibra.CodOrdClb = '" & Funções.FixString(itm.Text) & "' GROUP BY Cadap.CodTipReg"

                                            ' Groups this order's Cadap records by register type
                                            ' and reads only types H, M, O and U; a type with no
                                            ' records leaves its total at zero.
                                            TabelaTmp = Funções.BDSelect(Sql)

                                            If TabelaTmp.Tables.Count <> 0 Then

                                                Try

                                                    ' H fills the labour cost and M the materials cost,
                                                    ' while O and U are both added into the services
                                                    ' cost, which is why those two use += and the others
                                                    ' assign. Example: an O sum of 30 and a U sum of 12
                                                    ' give a services cost of 42.
                                                    For Each row As DataRow In TabelaTmp.Tables(0).Rows

                                                        If Not row.IsNull("CodTipReg") Then

                                                            ' When a local currency is set and differs from the
                                                            ' global one, the TotalLoc sums are used, otherwise
                                                            ' Total; a null sum counts as 0.
                                                            If row("CodTipReg").ToString.ToUpper = "H" Then

                                                                'Verificar se a moeda local é ignual à global;
                                                                If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                                                    TotalCustoMO = If(Not row.IsNull("TotalLoc"), row("TotalLoc"), 0)
                                                                Else
                                                                    TotalCustoMO = If(Not row.IsNull("Total"), row("Total"), 0)
                                                                End If

                                                            ElseIf row("CodTipReg").ToString.ToUpper = "M" Then

                                                                'Verificar se a moeda local é ignual à global;
                                                                If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                                                    TotalCustoMat = If(Not row.IsNull("TotalLoc"), row("TotalLoc"), 0)
                                                                Else
                                                                    TotalCustoMat = If(Not row.IsNull("Total"), row("Total"), 0)
                                                                End If

                                                            ElseIf row("CodTipReg").ToString.ToUpper = "O" Then

                                                                'Verificar se a moeda local é ignual à global;
                                                                If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                                                    TotalCustoServ += If(Not row.IsNull("TotalLoc"), row("TotalLoc"), 0)
                                                                Else
                                                                    TotalCustoServ += If(Not row.IsNull("Total"), row("Total"), 0)
                                                                End If

                                                            ElseIf row("CodTipReg").ToString.ToUpper = "U" Then

                                                                'Verificar se a moeda local é ignual à global;
                                                                If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                                                    TotalCustoServ += If(Not row.IsNull("TotalLoc"), row("TotalLoc"), 0)
                                                                Else
                                                                    TotalCustoServ += If(Not row.IsNull("Total"), row("Total"), 0)
                                                                End If

                                                            End If

                                                        End If

                                                    Next

                                                Catch ex As Exception

                                                    'Escrever o erro para o LOG de erros
                                                    Dim NovoErro As New Erro()
                                                    ' A failure while reading the sums shows the error
                                                    ' dialog, but the row is still added with whatever
                                                    ' totals had been reached.
                                                    NovoErro.Produto = Principal.Produto
                                                    NovoErro.CodErro.Text = ex.Message
                                                    NovoErro.ShowDialog()

                                                End Try

                                            End If

                                            'Limpar tabela temporária
                                            TabelaTmp.Clear()

                                            '''''''''''''''''''
                                            'Criar registo LVOT
                                            Dim NovoItem As New ListViewItem With {.Text = (LVOT.Items.Count + 1).ToString("000")}
                                            ' Tag holds the order code used by the duplicate check
                                            ' at the top of the loop, and OTS receives the same
                                            ' code.
                                            NovoItem.Tag = itm.Text
                                            OTS.Add(itm.Text)
                                            NovoItem.SubItems.Add(DscEstadoOT)
                                            NovoItem.SubItems.Add(EtqOT)

                                            'Estado OT
                                            Dim NovoEstado As String = ""
                                            ' An order with a null StaOrdClb, or a code outside
                                            ' these five, gets an empty state text and no image
                                            ' index or colour set here.
                                            If Not Dados.Tables(0).Rows(0).IsNull("StaOrdClb") Then
                                                Select Case Dados.Tables(0).Rows(0)("StaOrdClb").ToString.ToUpper
                                                    Case "PR" 'Programada
                                                        NovoEstado = Funções.LoadString("F0417")
                                                        NovoItem.ForeColor = SystemColors.WindowText
                                                        'Datas programadas para as tarefas
                                                        DatProOTs = If(Not Dados.Tables(0).Rows(0).IsNull("DatProClb"), Dados.Tables(0).Rows(0)("DatProClb"), Nothing)
                                                        ' Only programmed orders get an alarm check. The
                                                        ' planned and last dates, the periodicity settings
                                                        ' and ObjFunDia are packed into an OTPeriodicidade,
                                                        ' and VerificarOTAlarme returns a colour that is
                                                        ' mapped to an icon. Null date columns become
                                                        ' Nothing and null numbers become 0.
                                                        Dim TrabPeriodicidade As New OTPeriodicidade With {.DataProgramada = DatProOTs}
                                                        TrabPeriodicidade.DataUltima = If(Not Dados.Tables(0).Rows(0).IsNull("DatUltClb"), Dados.Tables(0).Rows(0)("DatUltClb"), Nothing)
                                                        ' Sistematica is True only when FlgPlando and
                                                        ' FlgSistem are both non-null and both true.
                                                        TrabPeriodicidade.Sistematica = If(Not Dados.Tables(0).Rows(0).IsNull("FlgPlando") AndAlso Dados.Tables(0).Rows(0)("FlgPlando") AndAlso Not Dados.Tables(0).Rows(0).IsNull("FlgSistem") AndAlso Dados.Tables(0).Rows(0)("FlgSistem"), True, False)
                                                        TrabPeriodicidade.UnidadeCalendario = If(Not Dados.Tables(0).Rows(0).IsNull("PrdOrdClb"), Dados.Tables(0).Rows(0)("PrdOrdClb"), 0)
                                                        TrabPeriodicidade.PeriodicidadeCalendario = If(Not Dados.Tables(0).Rows(0).IsNull("NroPrdClb"), Dados.Tables(0).Rows(0)("NroPrdClb"), 0)
                                                        TrabPeriodicidade.PeriodicidadeRegistos = If(Not Dados.Tables(0).Rows(0).IsNull("NroPrdReg"), Dados.Tables(0).Rows(0)("NroPrdReg"), 0)
                                                        TrabPeriodicidade.FMD = If(Not Dados.Tables(0).Rows(0).IsNull("ObjFunDia"), Dados.Tables(0).Rows(0)("ObjFunDia"), 0)

                                                        'Verificar se tem de ir calcular o estado da OT
                                                        Select Case Trabalhos.VerificarOTAlarme(OTAlarme, TrabPeriodicidade)
                                                            ' Icon indices are green 0, yellow 1, orange 8 and
                                                            ' red 2; any other colour leaves the image index
                                                            ' unset.
                                                            Case Color.Green
                                                                NovoItem.ImageIndex = 0
                                                            Case Color.Yellow
                                                                NovoItem.ImageIndex = 1
                                                            Case Color.Orange
                                                                NovoItem.ImageIndex = 8
                                                            Case Color.Red
                                                                NovoItem.ImageIndex = 2
                                                        End Select
                                                    Case "EM" 'Em Execução
                                                        NovoEstado = Funções.LoadString("F0418")
                                                        NovoItem.ForeColor = SystemColors.WindowText
                                                        NovoItem.ImageIndex = 3
                                                    Case "HI" 'Histórico
                                                        NovoEstado = Funções.LoadString("F2943")
                                                        NovoItem.ForeColor = Color.Gray
                                                        NovoItem.ImageIndex = 7
                                                    Case "TM" 'Temporária
                                                        NovoEstado = Funções.LoadString("F0419")
                                                        NovoItem.ForeColor = SystemColors.WindowText
                                                        NovoItem.ImageIndex = 4
                                                    Case "NR" 'Agrupada
                                                        NovoEstado = Funções.LoadString("F2349")
                                                        NovoItem.ForeColor = SystemColors.WindowText
                                                        NovoItem.ImageIndex = 6
                                                End Select
                                            End If
                                            NovoItem.SubItems.Add(NovoEstado)
                                            ' The three cost columns come before their sum; for
                                            ' example, 100, 50 and 42 give a total column of 192.
                                            NovoItem.SubItems.Add(TotalCustoMO.ToDecimal)
                                            NovoItem.SubItems.Add(TotalCustoMat.ToDecimal)
                                            NovoItem.SubItems.Add(TotalCustoServ.ToDecimal)
                                            NovoItem.SubItems.Add((TotalCustoMO + TotalCustoMat + TotalCustoServ).ToDecimal)
                                            LVOT.Items.Add(NovoItem)
                                            ' Aplicar is enabled only once at least one order has
                                            ' been written and added.
                                            Aplicar.Enabled = True
                                        End If

                                    End If

                                Catch ex As Exception

                                    'Escrever o erro para o LOG de erros
                                    Dim NovoErro As New Erro()
                                    NovoErro.Produto = Principal.Produto
                                    NovoErro.CodErro.Text = ex.Message
                                    NovoErro.ShowDialog()

                                End Try

                            End If

                        End If

                        'Limpar tabela temporária
                        Dados.Clear()

                    End Using

                End If

            Next

            ' Resizing, sorting and the cost and state refresh run once after the whole batch, not
            ' once per order.
            Funções.RedimListView(LVOT)
            LVOT.Sort()

            'Calcular o custo total do projecto
            CalcularCustoTotal()
            ' VerificarEstadoProjectoOT is called only in this path, after the project cost total
            ' has been recomputed.
            VerificarEstadoProjectoOT()

            VerificarEstadoProjecto()

        End If

        newFrmSelParam = Nothing

        ' Focus returns to LVOT whether the dialog was confirmed or cancelled.
        LVOT.Select()
        LVOT.Focus()

    End Sub

#End Region

#Region "Associar novas OT's"

    ''' <summary>
    ''' Creates one new programmed order per asset chosen in SelObjectos and skips assets that
    ''' already have a row in LVOT. Each order is inserted into Calibra with this project's number,
    ''' description and work type. Automatic tasks and an insert log entry are then generated before
    ''' the row is shown. All orders in one batch share an alarm colour computed for the project
    ''' before the loop.
    ''' </summary>
    Public Sub SeleccionarOTCriar()

        Dim NovaOT As String = String.Empty
        Dim DadosObj As New Functions.Objecto

        'se o sistema não utilizar série não continuar
        If OTParam.PrefixoOT And CBSerie.SelectedIndex = -1 Then
            ' When order codes require a prefix, a series must be chosen before any order is
            ' created; otherwise the user is told and focus moves to CBSerie.
            MsgBox(Funções.LoadString("F3054"), vbInformation + vbOKOnly, Funções.LoadString("F0020"))
            CBSerie.Focus()
            Exit Sub
        End If

        Dim newFrmSelParam = SelObjectos
        newFrmSelParam.MultiObjectos = True

        If newFrmSelParam.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' The wait cursor is set only after the dialog is confirmed and is restored once the
            ' batch is processed.
            Me.Cursor = Cursors.WaitCursor

            'Obter a cor do estado do projecto
            Dim CorAlarme As Color = VerificarAlarmeProjeto()

            ' VerificarAlarmeProjeto was evaluated once above, so every order created in this
            ' batch gets the same colour and stored image value.
            For Each itm As ListViewItem In newFrmSelParam.LVParam.SelectedItems

                'So é adicionado objectos caso ainda não se encontre na LVOT
                Dim Item As ListViewItem

                With LVOT

                    ' An asset that already has an order in the list is skipped, so it gets no new
                    ' order. Each row shows its asset in sub item 2 as "code" or "code - description".
                    Item = (From li In .Items.Cast(Of ListViewItem).AsEnumerable Where li.SubItems(2).Text = itm.Text OrElse li.SubItems(2).Text.StartsWith(itm.Text & " - ")).FirstOrDefault

                End With

                If Item Is Nothing Then

                    'Inicializar o valor
                    DadosObj.CodObjecto = itm.Text

                    'Carregamento das propriedades do objecto
                    Funções.CarregarObjecto(DadosObj, Utilizador)

                    ' The new number is obtained before the asset check and uses the series text
                    ' only when CBSerie is visible.
                    NovaOT = Funções.CalcularCódigoOT(If(CBSerie.Visible, CBSerie.Text, ""))

                    ' No order is inserted when CodObjecto is empty after CarregarObjecto has run.
                    If DadosObj.CodObjecto <> "" Then

                        Dim Parametros(15) As Functions.Param

                        Parametros(0).Campo = "CodObjeto"
                        Parametros(0).Tipo = DbType.String
                        Parametros(0).Valor = DadosObj.CodObjecto

                        Parametros(1).Campo = "UltOrdClb"
                        Parametros(1).Tipo = DbType.Double
                        ' UltOrdClb keeps the bare number, while CodOrdClb holds the full code.
                        ' With series "A" visible and number 12 the full code is "A-12"; with no
                        ' visible series it is just "12". The same full code is rebuilt for the
                        ' tasks, the log, OTS and the row Tag.
                        Parametros(1).Valor = NovaOT

                        Parametros(2).Campo = "CodOrdClb"
                        Parametros(2).Tipo = DbType.String
                        Parametros(2).Valor = If(CBSerie.Visible, CBSerie.Text & "-" & NovaOT, NovaOT)

                        Parametros(3).Campo = "CodTipClb"
                        Parametros(3).Tipo = DbType.String
                        Parametros(3).Valor = If(CBSerie.Visible, CBSerie.Text, "")

                        Parametros(4).Campo = "DscOrdClb"
                        Parametros(4).Tipo = DbType.String
                        Parametros(4).Valor = DscProjecto.Text

                        Parametros(5).Campo = "StaOrdClb"
                        Parametros(5).Tipo = DbType.String
                        Parametros(5).Valor = "PR"

                        Parametros(6).Campo = "CodTipTrb"
                        Parametros(6).Tipo = DbType.String
                        Parametros(6).Valor = RegTipoProjecto.CodTipoTrabalho

                        Parametros(7).Campo = "CodSistem"
                        Parametros(7).Tipo = DbType.String
                        Parametros(7).Valor = DadosObj.CodSistema

                        Parametros(8).Campo = "FlgTipEnt"
                        Parametros(8).Tipo = DbType.String
                        Parametros(8).Valor = DadosObj.TipoEntidade

                        Parametros(9).Campo = "CodCenCst"
                        Parametros(9).Tipo = DbType.String
                        Parametros(9).Valor = If(DadosObj.TipoEntidade = "I", DadosObj.CodCenCusto, "")

                        Parametros(10).Campo = "CodCliNte"
                        Parametros(10).Tipo = DbType.String
                        Parametros(10).Valor = If(DadosObj.TipoEntidade = "E", DadosObj.CodCliente, "")

                        Parametros(11).Campo = "UltPrjeto"
                        Parametros(11).Tipo = DbType.Double
                        Parametros(11).Valor = CodIntProjecto

                        Parametros(12).Campo = "NroOrdClb"
                        Parametros(12).Tipo = DbType.Double
                        ' Same sequence rule as when attaching existing orders: the row count
                        ' before the new row is added, plus one.
                        Parametros(12).Valor = LVOT.Items.Count + 1

                        'Colocar o utilizar que criou a OT
                        Parametros(13).Campo = "CodProFun"
                        Parametros(13).Tipo = DbType.String
                        Parametros(13).Valor = Utilizador.CodFuncionario

                        Parametros(14).Campo = "DatProFun"
                        Parametros(14).Tipo = DbType.DateTime
                        Parametros(14).Valor = Now

                        'Colocar o estado da OT em função da cor dos alarmes
                        Parametros(15).Campo = "ImgOrdClb"
                        Parametros(15).Tipo = DbType.Double
                        ' ImgOrdClb stores green, yellow, orange and red as 0 to 3, while the list
                        ' icons further down use 0, 1, 8 and 2 for the same colours.
                        If CorAlarme = Color.Green Then
                            Parametros(15).Valor = 0
                        ElseIf CorAlarme = Color.Yellow Then
                            Parametros(15).Valor = 1
                        ElseIf CorAlarme = Color.Orange Then
                            Parametros(15).Valor = 2
                        ElseIf CorAlarme = Color.Red Then
                            Parametros(15).Valor = 3
                        End If

                        ' Tasks, the log entry, OTS and the list row are produced only when the
                        ' insert succeeds.
                        If Funções.BDInserir("Calibra", Parametros, Utilizador) Then

                            'Gerar as Tarefas automáticas..
                            Trabalhos.VerificarTarefasAutomaticas((If(CBSerie.Visible, CBSerie.Text & "-", "") & NovaOT))

                            'log OT
                            Trabalhos.LogOT(If(CBSerie.Visible, CBSerie.Text & "-", "") & NovaOT, Now, "I", Utilizador.CodFuncionario)

                            ' A new row starts with the programmed state text and zero in every
                            ' cost column, since the new order has no cost records yet.
                            Dim NovoItem As New ListViewItem With {.Text = (LVOT.Items.Count + 1).ToString("000")}
                            OTS.Add(If(CBSerie.Visible, CBSerie.Text & "-", "") & NovaOT)
                            NovoItem.Tag = If(CBSerie.Visible, CBSerie.Text & "-", "") & NovaOT
                            NovoItem.SubItems.Add(If(CBSerie.Visible, CBSerie.Text & "-", "") & NovaOT & " - " & DscProjecto.Text.Trim)
                            NovoItem.SubItems.Add(DadosObj.Texto)
                            NovoItem.SubItems.Add(Funções.LoadString("F0417")) 'Estado (Programada)
                            NovoItem.SubItems.Add(CDbl(0).ToDecimal) 'Custo Mao Obra
                            NovoItem.SubItems.Add(CDbl(0).ToDecimal) 'Custo Materiais
                            NovoItem.SubItems.Add(CDbl(0).ToDecimal) 'Custo Servicos
                            NovoItem.SubItems.Add(CDbl(0).ToDecimal) 'Custo Total

                            ' Icon and colour follow the project's own state in
                            ' EstadoProjecto.Tag, not the PR state just written for the order;
                            ' only a programmed project uses the alarm colour.
                            Select Case EstadoProjecto.Tag
                                Case "PR" 'Programada
                                    NovoItem.ForeColor = SystemColors.WindowText
                                    'Verificar estado do alarme para decidir qual o ImageIndex
                                    If CorAlarme = Color.Green Then
                                        NovoItem.ImageIndex = 0
                                    ElseIf CorAlarme = Color.Yellow Then
                                        NovoItem.ImageIndex = 1
                                    ElseIf CorAlarme = Color.Orange Then
                                        NovoItem.ImageIndex = 8
                                    ElseIf CorAlarme = Color.Red Then
                                        NovoItem.ImageIndex = 2
                                    End If
                                Case "EM" 'Em Execução
                                    NovoItem.ForeColor = SystemColors.WindowText
                                    NovoItem.ImageIndex = 3
                                Case "TM" 'Temporaria
                                    NovoItem.ForeColor = SystemColors.WindowText
                                    NovoItem.ImageIndex = 4
                                Case "HI" 'Histórico
                                    NovoItem.ForeColor = Color.Gray
                                    NovoItem.ImageIndex = 7
                                Case "NR" 'Agrupada
                                    NovoItem.ForeColor = SystemColors.WindowText
                                    NovoItem.ImageIndex = 6
                            End Select
                            LVOT.Items.Add(NovoItem)

                            Aplicar.Enabled = True

                        End If

                    End If

                End If

            Next

            Funções.RedimListView(LVOT)
            LVOT.Sort()

            'Calcular o custo total do projecto
            CalcularCustoTotal()

            ' Unlike the path that attaches existing orders, this path does not call
            ' VerificarEstadoProjectoOT.
            VerificarEstadoProjecto()

            Me.Cursor = Cursors.Default

        End If

        newFrmSelParam = Nothing

        LVOT.Select()
        LVOT.Focus()

    End Sub

#End Region

End Class
