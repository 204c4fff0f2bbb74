Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports WindowsControl
Imports System.Windows.Forms.ToolTip

Partial Public Class MovArmazem
    Inherits System.Windows.Forms.Form

#Region " Funções e Sub-Rotinas Privadas "

    ''' <summary>
    ''' Consolidates the count selected in LVMovimentos. The steps run in order:
    ''' already-consolidated flag, any lines at all, every line counted, inactive items and later
    ''' pending counts, then confirmation and posting. Each step runs only if the previous ones
    ''' passed.
    ''' </summary>
    Public Sub ConsolidarInventario()

        'Declaração de variáveis
        Dim strCodArtigo As String = String.Empty
        Dim intCodInternoMovimentoLote As Integer = -1
        Dim strSQL As String = String.Empty
        Dim dblSldExsArt As Double = 0
        Dim dblCstInvTar As Double = 0
        Dim dtmDatInvTar As Date = Nothing
        ' One dialog instance is reused. Warehouse and item are set again before every show.
        Dim FrmConsolidarArtigo As New ConsolidarArtigo
        Dim intItensPorConsolidar As Integer = 0
        Dim cpArray(11) As ObsaRen.Functions.Param
        Dim cpArrayU(2) As ObsaRen.Functions.Param
        Dim cpArrayI(10) As ObsaRen.Functions.Param
        Dim cpArrayU2(0) As ObsaRen.Functions.Param
        ' Assigning Nothing to a Double gives 0.
        Dim dblQtdTotArtAux As Double = Nothing
        Dim dblQtdInvTarLote As Double = Nothing
        Dim blnErroConsolidacao As Boolean = False
        Dim blnIndAuxExisteInvAnterior As Boolean = False
        Dim blnErro As Boolean = False

        'Não permite consolidar a última contagem de um inventário já consolidado (o botão consolidar do menu de sistema já não está activo e este caso só pode acontecer quando se apagam registos da tabela It_Inventario)
        Using objDataSet As DataSet = Funções.BDSelect("SELECT FlgCnsLid FROM Inventario WHERE UltInvTar = " & LVMovimentos.SelectedItems.Item(0).Tag)
            If objDataSet.Tables.Count <> 0 Then
                If objDataSet.Tables(0).Rows.Count <> 0 Then
                    'Existem registos
                    For Each objRow As DataRow In objDataSet.Tables(0).Rows
                        Try
                            ' If the flag cannot be read as Boolean, the catch leaves the count
                            ' open to consolidation.
                            If Not objRow.IsNull("FlgCnsLid") Then
                                If CType(objRow.Item("FlgCnsLid"), Boolean) = True Then
                                    'A contagem já foi consolidada
                                    MsgBox(Funções.LoadString("F2063"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                    blnErro = True
                                End If
                            End If
                        Catch ex As Exception
                            blnErro = False
                        End Try
                        ' Only the first returned row's flag is examined.
                        Exit For
                    Next
                End If
            End If
            objDataSet.Clear()
        End Using

        'Não permite consolidar um inventário que não tem artigos por contar (dá erro de Divisão por Zero) (o botão consolidar do menu de sistema já não está activo e este caso só pode acontecer quando se apagam registos da tabela It_Inventario)
        If Not blnErro Then
            Using objDataSet As DataSet = Funções.BDSelect("SELECT CodArtigo FROM It_Inventario WHERE UltInvTar = " & LVMovimentos.SelectedItems.Item(0).Tag)
                If objDataSet.Tables.Count <> 0 Then
                    If objDataSet.Tables(0).Rows.Count = 0 Then
                        'Não existem linhas
                        'O inventário não tem nenhum artigo por contar, logo não pode ser consolidado
                        MsgBox(Funções.LoadString("F2064"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        blnErro = True
                    End If
                End If
                objDataSet.Clear()
            End Using
        End If

        '1º Ver se já existem na tabela It_Inventario artigos não contados (preenchido a Sim e (Não contado = Sim ou nulo))
        If Not blnErro Then
            ' Jet compares booleans with True/False, SQL Server bit columns with 0/1. Each query
            ' below picks its literal from MotorBD.
            If Propriedades.MotorBD = "JET" Then
                strSQL = "AND (FlgContdo IS NULL OR FlgContdo = False)"
            ElseIf Propriedades.MotorBD = "SQL" Then
                strSQL = "AND (FlgContdo IS NULL OR FlgContdo = 0)"
            End If
            strSQL = "SELECT CodArtigo FROM It_Inventario WHERE UltInvTar = " & LVMovimentos.SelectedItems.Item(0).Tag & " " & strSQL
            Using objDataSet As DataSet = Funções.BDSelect(strSQL)
                If objDataSet.Tables.Count <> 0 Then
                    If objDataSet.Tables(0).Rows.Count <> 0 Then
                        'Existem registos
                        MsgBox(Funções.LoadString("F2061"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        blnErro = True
                    End If
                End If
                objDataSet.Clear()
            End Using
        End If

        '2º Se tudo estiver contado prosseguir
        If Not blnErro Then

            'Cria uma tabela 'T_It_Inventario' em memória para executar o ciclo de pesquisa, accionar as mensagens de erro e preencher a tabela It_Inventario
            If Propriedades.MotorBD = "JET" Then
                ' In this query the warehouse match sits in WHERE, so lines whose item has no
                ' Artigos row in the count's warehouse are dropped rather than returned with null
                ' flags. The order by count date means the oldest lines are checked first, and the
                ' first one that stops the pass decides which dialog appears.
                strSQL = "SELECT It_Inventario.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", It_Inventario.CodLotArt, " & _
                         "It_Inventario.DatInvTar, It_Inventario.QtdInvTar, It_Inventario.CstInvTar, " & _
                         "Artigos.FlgArtIna, Artigos.FlgArtLot FROM (((It_Inventario LEFT JOIN MestreArtigos ON It_Inventario.CodArtigo = MestreArtigos.CodArtigo) " & _
                         "LEFT JOIN Inventario ON It_Inventario.UltInvTar = Inventario.UltInvTar) " & _
                         "LEFT JOIN Artigos ON It_Inventario.CodArtigo = Artigos.CodArtigo) " & _
                         "WHERE It_Inventario.UltInvTar = " & LVMovimentos.SelectedItems.Item(0).Tag & " " & _
                         "AND It_Inventario.FlgContdo = True " & _
                         "AND (It_Inventario.FlgCnsLid IS NULL OR It_Inventario.FlgCnsLid = False) " & _
                         "AND (Inventario.CodArmaze = Artigos.CodArmaze) " & _
                         "ORDER BY It_Inventario.DatInvTar"
            ElseIf Propriedades.MotorBD = "SQL" Then

                ' Here the warehouse match is part of the Artigos join. Items with no Artigos row
                ' in the count's warehouse still come through, with FlgArtIna and FlgArtLot null,
                ' and are then handled as active, lot-less items.
                strSQL = "SELECT It_Inventario.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", It_Inventario.CodLotArt, " & _
                         "It_Inventario.DatInvTar, It_Inventario.QtdInvTar, It_Inventario.CstInvTar, " & _
                         "Artigos.FlgArtIna, Artigos.FlgArtLot FROM (((It_Inventario LEFT JOIN MestreArtigos ON It_Inventario.CodArtigo = MestreArtigos.CodArtigo) " & _
                         "LEFT JOIN Inventario ON It_Inventario.UltInvTar = Inventario.UltInvTar) " & _
                         "LEFT JOIN Artigos ON It_Inventario.CodArtigo = Artigos.CodArtigo AND Inventario.CodArmaze = Artigos.CodArmaze) " & _
                         "WHERE It_Inventario.UltInvTar = " & LVMovimentos.SelectedItems.Item(0).Tag & " " & _
                         "AND It_Inventario.FlgContdo = 1 " & _
                         "AND (It_Inventario.FlgCnsLid IS NULL OR It_Inventario.FlgCnsLid = 0) " & _
                         "ORDER BY It_Inventario.DatInvTar"
            End If

            Using objDataSet As DataSet = Funções.BDSelect(strSQL)

                If objDataSet.Tables.Count <> 0 Then

                    Try
                        blnErroConsolidacao = False

                        For Each objRow As DataRow In objDataSet.Tables(0).Rows

                            ' Lines with a null or empty item code are skipped in both this check
                            ' and the posting loop.
                            If Not objRow.IsNull("CodArtigo") AndAlso objRow.Item("CodArtigo") <> "" Then

                                ' The first inactive item stops the whole consolidation, and the
                                ' message names its code.
                                If Not objRow.IsNull("FlgArtIna") AndAlso CType(objRow.Item("FlgArtIna"), Boolean) Then
                                    MsgBox(Funções.LoadString("F3066") & " (" & objRow.Item("CodArtigo") & ")", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                    blnErroConsolidacao = True
                                    Exit For
                                Else

                                    'Se o artigo for um artigo de lotes não consolida enquanto não verificar se existem inventários nesse lote mais recentes do que o inventário actual
                                    If Not objRow.IsNull("FlgArtLot") AndAlso CType(objRow.Item("FlgArtLot"), Boolean) = True Then

                                        'Verifica se existem contagens realizadas num lote com data posterior à do inventário (para o mesmo artigo, armazem e lote) 
                                        'Não é verificado se já existe algum consolidado, pois depois de apagar qualquer consolidação é corrido de novo o processo, existindo apenas contagens pendentes de consolidação
                                        If Not objRow.IsNull("DatInvTar") AndAlso Not objRow.IsNull("QtdInvTar") AndAlso Not objRow.IsNull("CodLotArt") Then
                                            ' When this returns True for a lot line, nothing is
                                            ' done here and the loop moves on to the next line.
                                            If Not VerificarInventarioLote(LVMovimentos.SelectedItems.Item(0).Tag,
                                                                           CType(objRow.Item("CodArtigo"), String),
                                                                           CType(objRow.Item("DatInvTar"), Date),
                                                                           CType(objRow.Item("QtdInvTar"), Double),
                                                                           CType(objRow.Item("CodLotArt"), String)) Then
                                                'Não existem inventários para esse lote realizados após a data do actual inventário
                                                'Pode prosseguir com a consolidação da artigo

                                                '---------------------------------------------------------------
                                                'Apresenta e trata o formulário de Consolidação por artigo
                                                FrmConsolidarArtigo.CodArmazem = Armazem.Tag
                                                FrmConsolidarArtigo.CodArtigo = CType(objRow.Item("CodArtigo"), String)
                                                FrmConsolidarArtigo.CodLote = CType(objRow.Item("CodLotArt"), String)
                                                With FrmConsolidarArtigo
                                                    'Motivo da consolidação por artigo
                                                    .LBErro.Text = Funções.LoadString("F3400") & Environment.NewLine & Environment.NewLine & objRow.Item("CodArtigo") & DscParam.DscMestreArtigos(objRow, Idioma, True)
                                                    .ShowDialog()
                                                    Application.DoEvents() 'Coloca esta linha para não ficar em loop o abrir e fechar o formulário de consolidação por artigo.
                                                    ' Any per-item dialog ends this pass whatever the
                                                    ' user answers, so the count is not consolidated now
                                                    ' and the action has to be run again. In the lot
                                                    ' branch the dialog result is not checked.
                                                    blnErroConsolidacao = True
                                                    Exit For
                                                    'NOTA: Se existirem varios artigos com a mesma data e houver mais do que um artigo 
                                                    'a ser consolidado diferente por via do FrmLerListaInventário, o formulário FrmConsolidarArtigo só verifica os
                                                    'artigos do FrmConsolidarArtigo e todos os artigos consolidados por via da coleta de dados ficarão por consolidar !!!!!!!!!!
                                                End With
                                                '---------------------------------------------------------------

                                            End If
                                        End If

                                        'Se o artigo não for um artigo de lotes não consolida enquanto não verificar se existem inventários nesse artigo mais recentes do que o inventário actual
                                    ElseIf Not objRow.IsNull("DatInvTar") And Not objRow.IsNull("QtdInvTar") Then

                                        'Verifica se existem contagens realizadas num artigo com data posterior à do inventário (para o mesmo artigo e armazem)
                                        'Não é verificado se já existe algum consolidado, pois depois de apagar qualquer consolidação é corrido de novo o processo, existindo apenas contagens pendentes de consolidação
                                        If Not VerificarInventario(LVMovimentos.SelectedItems.Item(0).Tag,
                                                                   CType(objRow.Item("CodArtigo"), String),
                                                                   CType(objRow.Item("DatInvTar"), Date),
                                                                   CType(objRow.Item("QtdInvTar"), Double)) Then
                                            'Não existem inventários realizados após a data do actual inventário
                                            'Pode prosseguir com a consolidação da artigo

                                            '---------------------------------------------------------------
                                            'Apresenta e trata o formulário de Consolidação por artigo
                                            FrmConsolidarArtigo.CodArmazem = Armazem.Tag
                                            FrmConsolidarArtigo.CodArtigo = CType(objRow.Item("CodArtigo"), String)
                                            With FrmConsolidarArtigo
                                                'Motivo da consolidação por artigo
                                                .LBErro.Text = Funções.LoadString("F2957") & Environment.NewLine & Environment.NewLine & objRow.Item("CodArtigo") & DscParam.DscMestreArtigos(objRow, Idioma, True)
                                                'Apresenta o formulário de consolidação por artigo
                                                If .ShowDialog = DialogResult.OK Then
                                                    Call ApagarInventarioVal()
                                                End If
                                                blnErroConsolidacao = True
                                                Exit For
                                            End With
                                            '---------------------------------------------------------------

                                        Else

                                            'Como já existe artigo consolidado, pode prosseguir o ciclo de pesquisa
                                            Call ApagarInventarioVal()

                                        End If
                                    End If
                                End If
                            End If
                        Next

                    Catch ex As Exception
                        ' Any failure while checking aborts the consolidation without a message.
                        blnErroConsolidacao = True
                    End Try
                End If

                If Not blnErroConsolidacao Then

                    'Prosseguir com a consolidação dos artigos
                    For Each intCodMovimentoLote As Integer In CodIntInventarioLotes
                        'Neste Ciclo são tratados os inventários de lotes, logo só serão encontrados os artigos que são geridos por lote
                        'e que não têm todos os seus lotes inventariados

                        'Se o artigo não estiver consolidado, pode prosseguir o ciclo de pesquisa
                        dblQtdInvTarLote = Funções.CalcularQuantidadeTotalLote(intCodMovimentoLote, strCodArtigo, dtmDatInvTar)
                        'Tem que ter atenção aos inventários de lotes, artigos com mais do que 1 lote. 
                        If Not VerificarInventario(LVMovimentos.SelectedItems.Item(0).Tag, strCodArtigo, dtmDatInvTar, dblQtdInvTarLote) Then
                            '-Existem inventários anteriores que ainda não estão consolidados, não pode prosseguir com a consolidação

                            '---------------------------------------------------------------
                            'Apresenta e trata o formulário de Consolidação por artigo
                            With FrmConsolidarArtigo
                                .CodArmazem = Armazem.Tag
                                .CodArtigo = strCodArtigo
                                'Motivo da consolidação por artigo
                                .LBErro.Text = Funções.LoadString("F2957") & Environment.NewLine & Environment.NewLine & strCodArtigo
                                ' The code is escaped because it sits inside quotes in a DataTable
                                ' filter. Only the first matching row supplies the description.
                                Dim objRow() As DataRow = objDataSet.Tables(0).Select("CodArtigo = '" & Funções.FixString(strCodArtigo) & "'")
                                If objRow.Length <> 0 Then .LBErro.Text &= DscParam.DscMestreArtigos(objRow(0), Idioma, True)
                                'Apresenta o FrmConsolidarArtigo
                                If .ShowDialog = DialogResult.OK Then
                                    Call ApagarInventarioVal()
                                End If
                                blnErroConsolidacao = True
                                Exit For
                            End With
                            '---------------------------------------------------------------

                        Else

                            'Como já existe artigo consolidado, pode prosseguir o ciclo de pesquisa
                            Call ApagarInventarioVal()

                        End If
                    Next

                End If

                'Cria o movimento da consolidação do artigo de lotes não inventariado e actualiza as tabelas 'Inventario' e 'It_Inventario'
                Call ApagarInventarioLotes()

                'Actualiza os movimentos na tabela 'Movimentos' ou 'MovLotes', Artigos, Inventario, It_Inventario
                If Not blnErroConsolidacao Then

                    ' DefaultButton2 makes No the default, so pressing Enter does not post the
                    ' movements.
                    If MsgBox(Funções.LoadString("F2065"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                        ' Both consolidate controls stay disabled while posting, because DoEvents
                        ' below lets queued clicks run. They are re-enabled at the end whether or
                        ' not the flag update succeeded.
                        Me.Cursor = Cursors.WaitCursor
                        Consolidar.Enabled = False
                        ConsolidarMenuItem.Enabled = False

                        ' Lets the wait cursor and disabled controls repaint before the long
                        ' posting work starts.
                        Application.DoEvents()

                        ' The list must hold only movements created in this posting pass, because
                        ' the loop below turns every id in it into movements.
                        CodIntInventarioLotes.Clear()

                        If objDataSet.Tables.Count <> 0 Then
                            Try

                                For Each objRow As DataRow In objDataSet.Tables(0).Rows

                                    If Not objRow.IsNull("CodArtigo") AndAlso objRow.Item("CodArtigo") <> "" Then

                                        ' Resetting to 0 keeps a missing Artigos row from carrying
                                        ' over the previous item's balance and cost.
                                        dblSldExsArt = Nothing
                                        dblCstInvTar = Nothing

                                        ' Balance and average cost are read before this count's
                                        ' movement is posted, so the values stored on the
                                        ' It_Inventario line are the pre-consolidation figures.
                                        ' ConsolidarArtigo and ConsolidarArtigoLote run only after
                                        ' the insert.
                                        strSQL = "SELECT SldExsArt, CstMedArt FROM Artigos WHERE CodArtigo = '" & Funções.FixString(objRow.Item("CodArtigo")) & "' AND CodArmaze = '" & Funções.FixString(Armazem.Tag) & "'"

                                        Using objDS As DataSet = Funções.BDSelect(strSQL)
                                            If objDS.Tables.Count <> 0 Then
                                                If objDS.Tables(0).Rows.Count <> 0 Then
                                                    'Existem linhas
                                                    dblSldExsArt = If(Not objDS.Tables(0).Rows(0).IsNull("SldExsArt"), objDS.Tables(0).Rows(0).Item("SldExsArt"), 0)
                                                    dblCstInvTar = If(Not objDS.Tables(0).Rows(0).IsNull("CstMedArt"), objDS.Tables(0).Rows(0).Item("CstMedArt"), 0)
                                                End If
                                            End If
                                            objDS.Clear()
                                        End Using

                                        If Not objRow.IsNull("FlgArtLot") AndAlso CType(objRow.Item("FlgArtLot"), Boolean) = True Then

                                            'Como é um artigo de lotes, só tenta cria um movimento se estiverem preenchidos os 3 campos
                                            If Not objRow.IsNull("DatInvTar") AndAlso Not objRow.IsNull("QtdInvTar") AndAlso Not objRow.IsNull("CodLotArt") Then

                                                ' Reset per line so one item's earlier movement is
                                                ' not taken as another's.
                                                blnIndAuxExisteInvAnterior = False

                                                If Propriedades.MotorBD = "JET" Then
                                                    strSQL = "AND FlgCnsLid = True "
                                                ElseIf Propriedades.MotorBD = "SQL" Then
                                                    strSQL = "AND FlgCnsLid = 1 "
                                                End If

                                                ' The adjustment is measured against the latest
                                                ' consolidated lot movement dated on or before the
                                                ' count date; ties on date go to the highest
                                                ' UltMovLot. QtdMovMto is the difference and
                                                ' QtdTotArt the counted total: with 40 on record and
                                                ' 35 counted, the movement is -5 and the new total
                                                ' is 35.
                                                strSQL = "SELECT TOP 1 QtdTotArt " &
                                                         "FROM MovLotes " &
                                                         "WHERE DatMovMto <= " & Funções.FData(objRow.Item("DatInvTar")) & " AND CodArmaze = '" & Funções.FixString(Armazem.Tag) & "' " &
                                                         "AND CodArtigo = '" & Funções.FixString(objRow.Item("CodArtigo")) & "' AND CodLotArt = '" & Funções.FixString(objRow.Item("CodLotArt")) & "' " &
                                                         strSQL &
                                                         "ORDER BY DatMovMto DESC, UltMovLot DESC"
                                                Using objDS As DataSet = Funções.BDSelect(strSQL)
                                                    If objDS.Tables.Count <> 0 Then
                                                        If objDS.Tables(0).Rows.Count <> 0 Then
                                                            If Not objDS.Tables(0).Rows(0).IsNull("QtdTotArt") Then
                                                                'Foi encontrado inventário anterior à data de inventário
                                                                dblQtdTotArtAux = CDbl(objRow.Item("QtdInvTar")) - CDbl(objDS.Tables(0).Rows(0).Item("QtdTotArt"))
                                                                blnIndAuxExisteInvAnterior = True
                                                            End If
                                                        End If
                                                    End If
                                                    objDS.Clear()
                                                End Using

                                                ' With no earlier consolidated lot movement, the
                                                ' whole counted quantity becomes the movement: 35
                                                ' counted posts +35.
                                                If Not blnIndAuxExisteInvAnterior Then
                                                    'O valor da contagem inicial (antes do primeiro inventario) é a quantidade inventariada
                                                    dblQtdTotArtAux = objRow.Item("QtdInvTar")
                                                End If

                                                'Obtém o próximo código interno do movimento de lotes
                                                intCodInternoMovimentoLote = Funções.CalcularCódigoMovimentoLote()

                                                'Cria o movimento na tabela 'MovLotes'
                                                cpArrayI(0).Campo = "UltMovLot"
                                                cpArrayI(0).Tipo = DbType.Double
                                                cpArrayI(0).Valor = intCodInternoMovimentoLote
                                                cpArrayI(1).Campo = "CodMovMto"
                                                cpArrayI(1).Tipo = DbType.String
                                                cpArrayI(1).Valor = "I"
                                                cpArrayI(2).Campo = "DatMovMto"
                                                cpArrayI(2).Tipo = DbType.DateTime
                                                cpArrayI(2).Valor = objRow.Item("DatInvTar")
                                                cpArrayI(3).Campo = "UltInvTar"
                                                cpArrayI(3).Tipo = DbType.Double
                                                cpArrayI(3).Valor = LVMovimentos.SelectedItems.Item(0).Tag
                                                cpArrayI(4).Campo = "CodLotArt"
                                                cpArrayI(4).Tipo = DbType.String
                                                cpArrayI(4).Valor = objRow.Item("CodLotArt")
                                                cpArrayI(5).Campo = "CodArmaze"
                                                cpArrayI(5).Tipo = DbType.String
                                                cpArrayI(5).Valor = Armazem.Tag
                                                cpArrayI(6).Campo = "CodArtigo"
                                                cpArrayI(6).Tipo = DbType.String
                                                cpArrayI(6).Valor = objRow.Item("CodArtigo")
                                                cpArrayI(7).Campo = "QtdMovMto"
                                                cpArrayI(7).Tipo = DbType.Double
                                                cpArrayI(7).Valor = dblQtdTotArtAux
                                                cpArrayI(8).Campo = "CstMovMto"
                                                cpArrayI(8).Tipo = DbType.Double
                                                cpArrayI(8).Valor = objRow.Item("CstInvTar")
                                                cpArrayI(9).Campo = "QtdTotArt"
                                                cpArrayI(9).Tipo = DbType.Double
                                                cpArrayI(9).Valor = objRow.Item("QtdInvTar")
                                                cpArrayI(10).Campo = "FlgCnsLid"
                                                cpArrayI(10).Tipo = DbType.Boolean
                                                cpArrayI(10).Valor = True

                                                ' Only a successful insert records the lot movement
                                                ' id and marks the It_Inventario line. A failed
                                                ' insert leaves the line pending and skips
                                                ' ConsolidarArtigoLote for it.
                                                If Funções.BDInserir("MovLotes", cpArrayI) Then

                                                    'Guarda numa lista o código interno do movimento do movimento criado
                                                    CodIntInventarioLotes.Add(intCodInternoMovimentoLote)

                                                    'Preenche os campos e valores na tabela It_Inventario ('2º Preenche a tabela It_Inventario')
                                                    cpArrayU(0).Campo = "SldExsArt"
                                                    cpArrayU(0).Tipo = DbType.Double
                                                    cpArrayU(0).Valor = dblSldExsArt
                                                    cpArrayU(1).Campo = "CstMedArt"
                                                    cpArrayU(1).Tipo = DbType.Double
                                                    cpArrayU(1).Valor = dblCstInvTar
                                                    cpArrayU(2).Campo = "FlgCnsLid"
                                                    cpArrayU(2).Tipo = DbType.Boolean
                                                    cpArrayU(2).Valor = True

                                                    'Actualiza os campos na tabela It_Inventario
                                                    strSQL = "UltInvTar = " & LVMovimentos.SelectedItems.Item(0).Tag & " " &
                                                             "AND CodArtigo = '" & Funções.FixString(objRow.Item("CodArtigo")) & "' " &
                                                             "AND CodLotArt = '" & Funções.FixString(objRow.Item("CodLotArt")) & "'"
                                                    Funções.BDActualizar("It_Inventario", cpArrayU, strSQL)

                                                    Funções.ConsolidarArtigoLote(Armazem.Tag, objRow.Item("CodArtigo"), objRow.Item("CodLotArt"))

                                                Else
                                                    blnErroConsolidacao = True
                                                End If
                                            End If

                                        ElseIf Not objRow.IsNull("DatInvTar") AndAlso Not objRow.IsNull("QtdInvTar") Then

                                            blnIndAuxExisteInvAnterior = False

                                            If Propriedades.MotorBD = "JET" Then
                                                strSQL = "AND FlgCnsLid = True "
                                            ElseIf Propriedades.MotorBD = "SQL" Then
                                                strSQL = "AND FlgCnsLid = 1 "
                                            End If

                                            ' Same rule as for lots, restricted to movements with
                                            ' no lot code. With 12 on record and 15 counted, the
                                            ' movement is +3. With no consolidated movement on or
                                            ' before the date, the whole counted quantity is
                                            ' posted.
                                            strSQL = "SELECT TOP 1 QtdTotArt " &
                                                     "FROM Movimentos " &
                                                     "WHERE DatMovMto <= " & Funções.FData(objRow.Item("DatInvTar")) & " AND CodArmaze = '" & Funções.FixString(Armazem.Tag) & "' " &
                                                     "AND CodArtigo = '" & Funções.FixString(objRow.Item("CodArtigo")) & "' AND (CodLotArt IS NULL OR CodLotArt = '') " & strSQL &
                                                     "ORDER BY DatMovMto DESC, UltMovMto DESC"
                                            Using objDS As DataSet = Funções.BDSelect(strSQL)
                                                If objDS.Tables.Count <> 0 Then
                                                    If objDS.Tables(0).Rows.Count <> 0 Then
                                                        If Not objDS.Tables(0).Rows(0).IsNull("QtdTotArt") Then
                                                            'Foi encontrado inventário anterior à data de inventário
                                                            dblQtdTotArtAux = CDbl(objRow.Item("QtdInvTar")) - CDbl(objDS.Tables(0).Rows(0).Item("QtdTotArt"))
                                                            blnIndAuxExisteInvAnterior = True
                                                        End If
                                                    End If
                                                End If
                                                objDS.Clear()
                                            End Using

                                            If Not blnIndAuxExisteInvAnterior Then
                                                'O valor da contagem inicial (antes do primeiro inventario) é a quantidade inventariada
                                                dblQtdTotArtAux = objRow.Item("QtdInvTar")
                                            End If

                                            'Obtém o próximo código interno do movimento
                                            intCodInternoMovimentoLote = Funções.CalcularCódigoMovimento()

                                            'Cria o movimento na tabela 'Movimentos'
                                            cpArray(0).Campo = "UltMovMto"
                                            cpArray(0).Tipo = DbType.Double
                                            cpArray(0).Valor = intCodInternoMovimentoLote
                                            cpArray(1).Campo = "CodMovMto"
                                            cpArray(1).Tipo = DbType.String
                                            cpArray(1).Valor = "I"
                                            cpArray(2).Campo = "DatMovMto"
                                            cpArray(2).Tipo = DbType.DateTime
                                            cpArray(2).Valor = objRow.Item("DatInvTar")
                                            cpArray(3).Campo = "UltInvTar"
                                            cpArray(3).Tipo = DbType.Double
                                            cpArray(3).Valor = LVMovimentos.SelectedItems.Item(0).Tag
                                            cpArray(4).Campo = "CodArmaze"
                                            cpArray(4).Tipo = DbType.String
                                            cpArray(4).Valor = Armazem.Tag
                                            cpArray(5).Campo = "CodArtigo"
                                            cpArray(5).Tipo = DbType.String
                                            cpArray(5).Valor = objRow.Item("CodArtigo")
                                            cpArray(6).Campo = "QtdMovMto"
                                            cpArray(6).Tipo = DbType.Double
                                            cpArray(6).Valor = dblQtdTotArtAux
                                            cpArray(7).Campo = "CstMovMto"
                                            cpArray(7).Tipo = DbType.Double
                                            cpArray(7).Valor = objRow.Item("CstInvTar")
                                            cpArray(8).Campo = "QtdTotArt"
                                            cpArray(8).Tipo = DbType.Double
                                            cpArray(8).Valor = objRow.Item("QtdInvTar")
                                            cpArray(9).Campo = "FlgCnsLid"
                                            cpArray(9).Tipo = DbType.Boolean
                                            cpArray(9).Valor = True
                                            cpArray(10).Campo = "CodFunCri"
                                            cpArray(10).Tipo = DbType.String
                                            ' Creator and creation time are stored only on
                                            ' Movimentos rows, not on MovLotes.
                                            cpArray(10).Valor = Principal.Utilizador.CodFuncionario
                                            cpArray(11).Campo = "DatCriado"
                                            cpArray(11).Tipo = DbType.DateTime
                                            cpArray(11).Valor = Now
                                            If Funções.BDInserir("Movimentos", cpArray) Then

                                                'Preenche os campos e valores na tabela It_Inventario ('2º Preenche a tabela It_Inventario')
                                                cpArrayU(0).Campo = "SldExsArt"
                                                cpArrayU(0).Tipo = DbType.Double
                                                cpArrayU(0).Valor = dblSldExsArt
                                                cpArrayU(1).Campo = "CstMedArt"
                                                cpArrayU(1).Tipo = DbType.Double
                                                cpArrayU(1).Valor = dblCstInvTar
                                                cpArrayU(2).Campo = "FlgCnsLid"
                                                cpArrayU(2).Tipo = DbType.Boolean
                                                cpArrayU(2).Valor = True

                                                'Actualiza os campos na tabela It_Inventario
                                                strSQL = "UltInvTar = " & LVMovimentos.SelectedItems.Item(0).Tag & " " &
                                                         "AND CodArtigo = '" & Funções.FixString(objRow.Item("CodArtigo")) & "' " &
                                                         "AND (CodLotArt IS NULL OR CodLotArt = '')"
                                                Funções.BDActualizar("It_Inventario", cpArrayU, strSQL)

                                            Else
                                                blnErroConsolidacao = True
                                            End If

                                            ' Unlike the lot branch, the balance recalculation
                                            ' runs even when the Movimentos insert failed.
                                            Call Funções.ConsolidarArtigo(Armazem.Tag, objRow.Item("CodArtigo"))
                                            Main.ActualizarSaldoArtigo(Armazem.Tag, objRow.Item("CodArtigo"))

                                        End If
                                    End If
                                Next

                            Catch ex As Exception
                                blnErroConsolidacao = True
                                MsgBox(ex.Message, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            End Try
                        End If

                        'Cria os movimentos e actualiza as tabelas 'Movimentos', 'MovLotes' e 'It_Inventario'
                        For Each intCodMovimentoLote As Integer In CodIntInventarioLotes
                            ' Each collected lot id yields its movement and the item code, which
                            ' then drives both balance updates.
                            strCodArtigo = Funções.CriarMovimentoLoteInventario(intCodMovimentoLote, Principal.Utilizador)
                            'Sub-Rotina que actualiza os campos 'SldExsArt' e 'CstMedArt' da tabela Artigos
                            Call Funções.ConsolidarArtigo(Armazem.Tag, strCodArtigo)
                            'Sub-Rotina que actualiza os campos 'SldAtu' e 'CstMedMov' da tabela Armazens_Produtos
                            Call Main.ActualizarSaldoArtigo(Armazem.Tag, strCodArtigo)
                        Next
                        ' Emptied after use so the next consolidation does not repost these
                        ' movements.
                        CodIntInventarioLotes.Clear()

                        'Actualiza o campo 'FlgCnsLid' da tabela 'Inventario'
                        cpArrayU2(0).Campo = "FlgCnsLid"
                        cpArrayU2(0).Tipo = DbType.Boolean
                        cpArrayU2(0).Valor = True
                        ' The count is flagged only after all item and lot movements are posted,
                        ' and the list and status bar change only if this update succeeds.
                        If Not blnErroConsolidacao AndAlso Funções.BDActualizar("Inventario", cpArrayU2, "UltInvTar = " & LVMovimentos.SelectedItems.Item(0).Tag) Then

                            ' The index is taken before the item can be removed, because removal
                            ' invalidates SelectedItems.
                            Dim intItemPos As Integer = LVMovimentos.SelectedItems.Item(0).Index

                            ' With RegConsolidado False the consolidated count leaves the list.
                            ' Otherwise it stays, greyed and with image 1.
                            If Not RegConsolidado Then

                                'Remove o item seleccionado
                                LVMovimentos.Items.RemoveAt(intItemPos)

                                'Certifica-se que o último item da lista é seleccionado
                                If LVMovimentos.Items.Count <= intItemPos Then intItemPos = LVMovimentos.Items.Count - 1

                            Else

                                'Desactiva o registo
                                LVMovimentos.SelectedItems.Item(0).ForeColor = Color.Gray
                                LVMovimentos.SelectedItems.Item(0).ImageIndex = 1

                            End If

                            'Selecciona o item que está na posição intItemPos
                            If LVMovimentos.Items.Count <> 0 Then
                                ' Recounted only when rows remain. With an empty list it stays 0
                                ' and the pending status is cleared.
                                intItensPorConsolidar = ItensPorConsolidar()
                                LVMovimentos.Items.Item(intItemPos).Selected = True
                                LVMovimentos.Items.Item(intItemPos).Focused = True
                                LVMovimentos.Items.Item(intItemPos).EnsureVisible()
                            End If

                            'Preenche os campos do Status
                            StatusMov.Text = If(LVMovimentos.Items.Count <> 0, LVMovimentos.Items.Count & " " & Funções.LoadString("F2040"), "")
                            Me.StatusMovPorConsolidar.Text = If(intItensPorConsolidar <> 0, intItensPorConsolidar & " " & Funções.LoadString("F2044"), "")

                        End If

                        Me.Cursor = Cursors.Default
                        Consolidar.Enabled = True
                        ConsolidarMenuItem.Enabled = True

                    End If
                End If
                ' Clears the rows before the dataset is disposed.
                objDataSet.Clear()
            End Using

        End If

        'Selecciona o 1º item da lista
        LVMovimentos.Select() : LVMovimentos.Focus()

        FrmConsolidarArtigo.Dispose()

    End Sub

#End Region

End Class
