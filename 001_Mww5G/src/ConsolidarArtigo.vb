' Shows, in a dialog, the stock movements of one article in one warehouse, or of one lot when
' CodLote is set, each with its resulting article balance. The caller fills CodArmazem, CodArtigo
' and CodLote before the form loads. Load builds the six list columns and the date sorter, then
' calls CarregarMovimentos. CarregarMovimentos picks one of four queries by lot and database
' engine, turns each result row into a list item with icon, type, detail and quantities, and sorts
' by date with the query's order kept for ties. The Detalhes button toggles between a compact and
' an expanded window, and every way of closing returns OK.
Imports VB = Microsoft.VisualBasic
Imports ObsaRen
Public Class ConsolidarArtigo
    ''' <summary>
    ''' One sorter instance serves both Load and CarregarMovimentos. CarregarMovimentos detaches it
    ''' while loading and sorts by it again afterwards, rows of the same minute keeping the query's
    ''' order.
    ''' </summary>
    Private CSErro As New ListViewSorter 'Cabeçalho das Colunas

    '************** Rotina de Definição das Variáveis **************
    Dim Funções As New ObsaRen.Functions With {.Produto = Principal.Produto} '---- Variável de ligação à Class de Funções
    ''' <summary>
    ''' Supplies MotorBD, which chooses between the JET and SQL-Server query text and the name
    ''' columns read for suppliers and clients, and DateFormat, which shapes the text of the date
    ''' column.
    ''' </summary>
    Dim Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto} '-------------- Variáveis das Propriedades (Ficheiro de Definições)

    ''' <summary>
    ''' Filters both queries by warehouse; like CodArtigo it must be set before the form loads,
    ''' because Load ends by calling CarregarMovimentos.
    ''' </summary>
    Public CodArmazem As String = String.Empty '-------- Código do Armazém
    ''' <summary>
    ''' Filters by article in every query; the unit of measure shown per row comes from the
    ''' MestreArtigos join on this same code.
    ''' </summary>
    Public CodArtigo As String = String.Empty '---------- Código do Artigo
    ''' <summary>
    ''' Chooses the source table: any non-empty value reads the MovLotes rows of this lot, while an
    ''' empty value reads the Movimentos rows of the whole article in the warehouse.
    ''' </summary>
    Public CodLote As String = String.Empty '------------ Código do Lote
    '***************************************************************

    Sub New()

        ' Esta chamada é exigida pelo designer.
        InitializeComponent()

        ' Adicione qualquer inicialização depois da chamada InitializeComponent().
        With ImageList
            ' Keys are added in this order so that positions 0 to 4 match the ImageIndex values
            ' set in CarregarMovimentos: 0 for E rows, 1 for S, 2 for T, 3 for I, and 4 for both A
            ' and F.
            .Images.Add("0", My.Resources.Entradas)
            .Images.Add("1", My.Resources.Saidas)
            .Images.Add("2", My.Resources.Transferencia)
            .Images.Add("3", My.Resources.Inventario)
            .Images.Add("4", My.Resources.Devolver)
        End With
    End Sub

    '************************************************************************************************************************
    '*** Rotina de Fecho do Formulário
    '************************************************************************************************************************
    Private Sub ConsolidarArtigo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '-------------------------------------------------------------
        '--- Define o resultado da Janela
        '-------------------------------------------------------------
        Me.DialogResult = DialogResult.OK
    End Sub

    '************************************************************************************************************************
    '*** Rotina de Pressionar de Teclas
    '************************************************************************************************************************
    Private Sub ConsolidarArtigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '-------------------------------------
        '--- Fecha a Janela com a tecla Escape
        '-------------------------------------
        If e.KeyCode = Keys.Escape Then Me.DialogResult = DialogResult.OK
    End Sub

    '************************************************************************************************************************
    '*** Rotina de Carregamento do Formulário
    '************************************************************************************************************************
    Private Sub ConsolidarArtigo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-------------------------------
        '--- Não apresenta os Registos
        '-------------------------------
        LBRegistos.Visible = False
        ' Starts in the compact state that the first branch of Detalhes_Click restores: list and
        ' count label hidden and a window 164 high, which Detalhes expands to 484.
        LVErro.Visible = False

        '----------------------------------------------
        '--- Altera a Dimensão da Janela (Sem Detalhe)
        '----------------------------------------------
        Size = New Size(Me.Width, 164)

        '------------------------------------------------------------------------------
        '--- Definição dos Textos do Formulário de acordo com o idioma do Utilizador
        '------------------------------------------------------------------------------
        With Funções
            Text = .LoadString("F0020")
            Detalhes.Text = .LoadString("F1112")
            OK.Text = .LoadString("F0075")
        End With

        '-------------------------------------------
        '--- Definição das Colunas da List da Topo
        '-------------------------------------------
        With LVErro
            ' The six columns must match, in order, the item text and the five sub-items
            ' CarregarMovimentos adds per row: date, type, detail, unit, moved quantity and
            ' article balance; adding or moving a column here needs the same change there.
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0104"), 135, HorizontalAlignment.Left) '----- Caption da Coluna da Data
            .Columns.Add(Funções.LoadString("F2133"), 150, HorizontalAlignment.Left) '----- Caption da Coluna do Tipo Movimentação
            .Columns.Add(Funções.LoadString("F0137"), 250, HorizontalAlignment.Left) '----- Caption da Coluna Detalhe
            .Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left) '------ Caption da Coluna da Unidade de Medida
            ' The two quantity columns are right-aligned as numbers; their text is whatever
            ' ToDecimal returns for each value.
            .Columns.Add(Funções.LoadString("F0192"), 100, HorizontalAlignment.Right) '----- Caption da Coluna da Quantidade do Movimento
            .Columns.Add(Funções.LoadString("F1951"), 100, HorizontalAlignment.Right) '----- Caption da Coluna da Quantidade *TOTAL* do Artigo

            '--- Atribuí o Sorter
            With CSErro
                ' Column 0 is compared as a date, read back from the text that
                ' Propriedades.DateFormat plus " HH:mm" produced, so rows of the same minute
                ' compare equal.
                .Data = True '---------------- Ordenação pelo conteúdo da coluna (alfabética, numérica)
                ' CSErro reads column 0 back as a date from the text CarregarMovimentos writes, so
                ' changing that text format also changes how this sort compares rows.
                .Numeric = False '------------ Ordena por Valores Alfa-Numéricos
                .SortColumn = 0 '------------- Define a ordenação de acordo com a coluna da Data
                .Order = SortOrder.Ascending 'Ordem Ascendente
            End With
            ' The list is still empty here, so this Sort orders nothing yet; CarregarMovimentos
            ' later detaches CSErro and installs a comparer that calls it, so afterwards CSErro is
            ' consulted but is no longer the sorter itself.
            .ListViewItemSorter = CSErro

            '--- Reordena os items da List
            .Sort()

            '--- Seleciona a List
            .Select()
        End With

        '--------------------------------------------
        '--- Apresenta os Dados na List da Consulta
        '--------------------------------------------
        CarregarMovimentos()
    End Sub

    '************************************************************************************************************************
    '*** Rotina de Apresentação de Detalhes
    '************************************************************************************************************************
    Private Sub Detalhes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detalhes.Click
        ' The toggle is decided by LVErro.Visible alone, so each click flips list, count label,
        ' window height and button image together.
        With LVErro

            '--- Valida se Visualiza Detalhes ou Não
            If .Visible = True Then

                '--- Caso detalhes esteja Visíveis
                LBRegistos.Visible = False
                ' Focus moves to OK because the list that may have held it is now hidden.
                .Visible = False

                '--- Redimensiona o Objecto
                Me.Size = New Size(Me.Width, 164)

                '--- Atribuí imagem ao Comando
                Detalhes.ImageIndex = 0

                '--- Posiciona o Foco
                OK.Focus()
            Else

                '--- Caso detalhes esteja Ocultos
                LBRegistos.Visible = True
                ' Showing the list never reloads it; rows come only from CarregarMovimentos, so
                ' the list shows what was read at load or at the last public call.
                .Visible = True

                '--- Redimensiona o Objecto
                Me.Size = New Size(Me.Width, 484)

                '--- Atribuí imagem ao Comando
                Detalhes.ImageIndex = 1

                '--- Coloca o Primeiro Registo Activo
                If .SelectedItems.Count = 0 AndAlso .Items.Count <> 0 Then
                    ' Only when rows exist and none is selected does the first row get selected,
                    ' focused and scrolled into view; otherwise the current selection, such as the
                    ' first red row chosen by CarregarMovimentos, is kept.
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If

                '--- Seleciona a Tabela
                .Select()
                .Focus()

            End If
        End With
    End Sub

    '************************************************************************************************************************
    '*** Rotina de Fecho
    '************************************************************************************************************************
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Same result as Escape and as closing the window by any other means, since FormClosing
        ' also sets OK.
        Me.DialogResult = DialogResult.OK
    End Sub

    '************************************************************************************************************************
    '*** Rotina de Carregamento dos Movimentos
    '************************************************************************************************************************
    Public Sub CarregarMovimentos()
        ' Filled by one of the four query branches; it stays empty when MotorBD is neither JET nor
        ' SQL.
        Dim comando As String = String.Empty '------------ Comando SQL
        ' Holds every built row in query order; it feeds AddRange and, captured later by the
        ' comparer, gives each row its tie-breaking position.
        Dim Items As New List(Of ListViewItem)
        ' Holds the name column read beside CodCliNte, for A and S rows whose FlgTipEnt is E.
        Dim CampoNomeCodForNcd As String = String.Empty '- Campo Nome do Cliente (Movimentação de Saída/Apuramento)
        ' Holds the name column read beside CodForNcd, for E and F rows.
        Dim CampoNomeCliNte As String = String.Empty '--- Campo Nome do Fornecedor (Movimentação de Entrada)
        ' Reset for each row; its parts are joined as code, " - ", description, with " / " between
        ' parts.
        Dim Detalhe As String = String.Empty '------------ Detalhe do Movimento

        '------------------------------
        '--- Elimina os dados da List
        '------------------------------
        LVErro.Items.Clear()
        ' Detached while loading so the AddRange below does not sort as rows are inserted. It is
        ' attached again, with the query's order for rows of the same minute, and Sort is called
        ' once, after all rows are in.
        LVErro.ListViewItemSorter = Nothing
        ' Repainting stays suspended until EndUpdate after the sort, so the list is drawn once in
        ' its final order; EndUpdate runs whether the row loop succeeded or the error dialog was
        ' shown.
        LVErro.BeginUpdate()

        '---------------------------------------------------------------------------------------------------------------------------------------------------
        '--- Define o comando de pesquisa para apresentar os dados ao abrir a Janela
        '---------------------------------------------------------------------------------------------------------------------------------------------------
        If CodLote <> "" Then
            '------------------------------------------
            '--- MOVIMENTOS DO LOTE (STOCKS A LOTE)
            '------------------------------------------
            If Propriedades.MotorBD = "JET" Then
                '------------ Comando SQL para JET
                comando = "SELECT MovLotes.UltMovMto, MovLotes.CodMovMto, MovLotes.DatMovMto, MestreArtigos.UndArtigo, MovLotes.QtdMovMto, " &
                "MovLotes.QtdTotArt, MovLotes.FlgCnsLid, " &
                "Entradas.CodEntrda, Entradas.DscEntrda, Entradas.CodForNcd, Forneced.NomFtsFcd, Forneced_1.NomFtsFcd, " &
                "Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, Objectos.DscObjeto, " &
                "Cadap.FlgTipEnt, Cadap.CodCenCst, Cencusto.DscCenCst, Cadap.CodCliNte, " &
                "Inventario.CodInvTar, Inventario.DscInvTar, " &
                "Transferencias.CodTrfcia, Transferencias.DscTrfcia, Transferencias.CodArz01_, Transferencias.CodArz02_, " &
                "Armazem.DscArmaze, Armazem_1.DscArmaze AS DscArz01_ " &
                "FROM ((((((((((((MovLotes LEFT JOIN Entradas ON MovLotes.UltEntrda = Entradas.UltEntrda) " &
                "LEFT JOIN Cadap ON MovLotes.UltAptReg = Cadap.UltAptReg) " &
                "LEFT JOIN MestreArtigos ON MovLotes.CodArtigo = MestreArtigos.CodArtigo) " &
                "LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForNcd) " &
                "LEFT JOIN Forneced AS Forneced_1 ON Cadap.CodCliNte = Forneced_1.CodForNcd) " &
                "LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " &
                "LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " &
                "LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) " &
                "LEFT JOIN Inventario ON MovLotes.UltInvTar = Inventario.UltInvTar) " &
                "LEFT JOIN Transferencias ON MovLotes.UltTrfcia = Transferencias.UltTrfcia) " &
                "LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) " &
                "LEFT JOIN Armazem AS Armazem_1 ON Transferencias.CodArz01_ = Armazem_1.CodArmaze) " &
                "WHERE (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) " &
                "AND (Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced_1.CodTipEnt = 'C')) " &
                "AND MovLotes.CodArmaze = '" & Funções.FixString(CodArmazem) & "' " &
                "AND MovLotes.CodArtigo = '" & Funções.FixString(CodArtigo) & "' " &
                "AND MovLotes.CodLotArt = '" & Funções.FixString(CodLote) & "' " &
                "ORDER BY MovLotes.DatMovMto, MovLotes.UltMovLot"

            ElseIf Propriedades.MotorBD = "SQL" Then
                '------------ Comando SQL para SQL-Server
                comando = "SELECT MovLotes.UltMovMto, MovLotes.CodMovMto, MovLotes.DatMovMto, MestreArtigos.UndArtigo, MovLotes.QtdMovMto, " &
                "MovLotes.QtdTotArt, MovLotes.FlgCnsLid, " &
                "Entradas.CodEntrda, Entradas.DscEntrda, Entradas.CodForNcd, Forneced.NomFtsFcd, " &
                "Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, Objectos.DscObjeto, " &
                "Cadap.FlgTipEnt, Cadap.CodCenCst, Cencusto.DscCenCst, Cadap.CodCliNte, " &
                "Inventario.CodInvTar, Inventario.DscInvTar, " &
                "Transferencias.CodTrfcia, Transferencias.DscTrfcia, Transferencias.CodArz01_, Transferencias.CodArz02_, " &
                "Armazem.DscArmaze, Armazem_1.DscArmaze AS DscArz01_ " &
                "FROM (((((((((((MovLotes LEFT JOIN Entradas ON MovLotes.UltEntrda = Entradas.UltEntrda) " &
                "LEFT JOIN Cadap ON MovLotes.UltAptReg = Cadap.UltAptReg) " &
                "LEFT JOIN MestreArtigos ON MovLotes.CodArtigo = MestreArtigos.CodArtigo) " &
                "LEFT JOIN Forneced ON (Entradas.CodForNcd = Forneced.CodForNcd OR Cadap.CodCliNte = Forneced.CodForNcd)) " &
                "LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " &
                "LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " &
                "LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) " &
                "LEFT JOIN Inventario ON MovLotes.UltInvTar = Inventario.UltInvTar) " &
                "LEFT JOIN Transferencias ON MovLotes.UltTrfcia = Transferencias.UltTrfcia) " &
                "LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) " &
                "LEFT JOIN Armazem AS Armazem_1 ON Transferencias.CodArz01_ = Armazem_1.CodArmaze) " &
                "WHERE (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) " &
                "AND (Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " &
                "AND MovLotes.CodArmaze = '" & Funções.FixString(CodArmazem) & "' " &
                "AND MovLotes.CodArtigo = '" & Funções.FixString(CodArtigo) & "' " &
                "AND MovLotes.CodLotArt = '" & Funções.FixString(CodLote) & "' " &
                "ORDER BY MovLotes.DatMovMto, MovLotes.UltMovLot"
            End If

        Else
            '-----------------------------------------------------
            '--- MOVIMENTOS DO ARTIGO (STOCKS A LOTE OU A ARTIGO)
            '-----------------------------------------------------
            If Propriedades.MotorBD = "JET" Then
                '------------ Comando SQL para JET
                comando = "SELECT Movimentos.UltMovMto, Movimentos.CodMovMto, Movimentos.DatMovMto, MestreArtigos.UndArtigo, Movimentos.QtdMovMto, " &
                "Movimentos.QtdTotArt, Movimentos.FlgCnsLid, " &
                "Entradas.CodEntrda, Entradas.DscEntrda, Entradas.CodForNcd, Forneced.NomFtsFcd, Forneced_1.NomFtsFcd, " &
                "Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, Objectos.DscObjeto, " &
                "Cadap.FlgTipEnt, Cadap.CodCenCst, Cencusto.DscCenCst, Cadap.CodCliNte, " &
                "Inventario.CodInvTar, Inventario.DscInvTar, " &
                "Transferencias.CodTrfcia, Transferencias.DscTrfcia, Transferencias.CodArz01_, Transferencias.CodArz02_, " &
                "Armazem.DscArmaze, Armazem_1.DscArmaze AS DscArz01_ " &
                "FROM ((((((((((((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) " &
                "LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) " &
                "LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) " &
                "LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForNcd) " &
                "LEFT JOIN Forneced AS Forneced_1 ON Cadap.CodCliNte = Forneced_1.CodForNcd) " &
                "LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " &
                "LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " &
                "LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) " &
                "LEFT JOIN Inventario ON Movimentos.UltInvTar = Inventario.UltInvTar) " &
                "LEFT JOIN Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia) " &
                "LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) " &
                "LEFT JOIN Armazem AS Armazem_1 ON Transferencias.CodArz01_ = Armazem_1.CodArmaze) " &
                "WHERE (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) " &
                "AND (Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced_1.CodTipEnt = 'C')) " &
                "AND Movimentos.CodArmaze = '" & Funções.FixString(CodArmazem) & "' " &
                "AND Movimentos.CodArtigo = '" & Funções.FixString(CodArtigo) & "' " &
                "ORDER BY Movimentos.DatMovMto, Movimentos.UltMovMto"

            ElseIf Propriedades.MotorBD = "SQL" Then
                '------------ Comando SQL para SQL-Server
                comando = "SELECT Movimentos.UltMovMto, Movimentos.CodMovMto, Movimentos.DatMovMto, MestreArtigos.UndArtigo, Movimentos.QtdMovMto, " &
                "Movimentos.QtdTotArt, Movimentos.FlgCnsLid, " &
                "Entradas.CodEntrda, Entradas.DscEntrda, Entradas.CodForNcd, Forneced.NomFtsFcd, " &
                "Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, Objectos.DscObjeto, " &
                "Cadap.FlgTipEnt, Cadap.CodCenCst, Cencusto.DscCenCst, Cadap.CodCliNte, " &
                "Inventario.CodInvTar, Inventario.DscInvTar, " &
                "Transferencias.CodTrfcia, Transferencias.DscTrfcia, Transferencias.CodArz01_, Transferencias.CodArz02_, " &
                "Armazem.DscArmaze, Armazem_1.DscArmaze AS DscArz01_ " &
                "FROM (((((((((((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) " &
                "LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) " &
                "LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) " &
                "LEFT JOIN Forneced ON (Entradas.CodForNcd = Forneced.CodForNcd OR Cadap.CodCliNte = Forneced.CodForNcd)) " &
                "LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " &
                "LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " &
                "LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) " &
                "LEFT JOIN Inventario ON Movimentos.UltInvTar = Inventario.UltInvTar) " &
                "LEFT JOIN Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia) " &
                "LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) " &
                "LEFT JOIN Armazem AS Armazem_1 ON Transferencias.CodArz01_ = Armazem_1.CodArmaze) " &
                "WHERE (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) " &
                "AND (Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " &
                "AND Movimentos.CodArmaze = '" & Funções.FixString(CodArmazem) & "' " &
                "AND Movimentos.CodArtigo = '" & Funções.FixString(CodArtigo) & "' " &
                "ORDER BY Movimentos.DatMovMto, Movimentos.UltMovMto"

            End If
        End If

        '-----------------------
        '--- Abre a Pesquisa
        '-----------------------
        Using ds As DataSet = Funções.BDSelect(comando)
            '-----------------------------------------------------------------------
            '--- Se obteve linhas as carrega para a Lista de Movimentos da Stocks
            '-----------------------------------------------------------------------
            If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                '--- Valida o Nome do Fornecedor/Cliente de acordo com o Motor da Base de Dados
                If Propriedades.MotorBD = "JET" Then
                    ' The JET queries join Forneced twice, Forneced for the entry's supplier and
                    ' Forneced_1 for the client, so two NomFtsFcd columns come back and each is
                    ' looked up by its table-qualified name.
                    CampoNomeCodForNcd = "Forneced_1.NomFtsFcd"
                    CampoNomeCliNte = "Forneced.NomFtsFcd"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    ' The SQL-Server queries join Forneced once, on either the entry's supplier
                    ' code or the client code, so a single NomFtsFcd column serves both lookups.
                    CampoNomeCodForNcd = "NomFtsFcd"
                    CampoNomeCliNte = "NomFtsFcd"
                End If
                '-------------------------------------------------------------------------------
                '--- Carrega a List com todos os Movimentos de Entradas/Saída do Artigo/Lote
                '-------------------------------------------------------------------------------
                Try
                    ' Each result row becomes one ListViewItem whose Tag holds UltMovMto; items
                    ' are collected in Items rather than added one by one, and reach the list
                    ' together after the loop.
                    For Each row As DataRow In ds.Tables(0).Rows
                        '------------------------
                        '--- Data/Hora do Movimento
                        '------------------------
                        Dim ListItem As New ListViewItem With {.Tag = row("UltMovMto")}
                        With ListItem
                            ' The " HH:mm" suffix drops seconds, so two movements in the same
                            ' minute get equal text and tie in CSErro; a null DatMovMto gives an
                            ' empty date cell.
                            .Text = If(row.IsNull("DatMovMto"), "", CDate(row("DatMovMto")).ToString(Propriedades.DateFormat & " HH:mm"))

                            '------------------------
                            '--- Tipo de Movimento
                            '------------------------
                            Detalhe = ""
                            If Not row.IsNull("CodMovMto") AndAlso row("CodMovMto").ToString.ToUpper = "A" Then
                                '--- Apuramento de Classificação
                                .ImageIndex = 4 : .SubItems.Add(Funções.LoadString("F2134"))

                                '--- Código/Descrição da Ordem de Calibração
                                If Not row.IsNull("CodOrdClb") AndAlso row("CodOrdClb") <> "" Then
                                    ' The detail starts with the calibration order code, and its
                                    ' description is appended after " - " only when both are
                                    ' non-empty.
                                    Detalhe = row("CodOrdClb")
                                    If Not row.IsNull("DscOrdClb") AndAlso row("DscOrdClb") <> "" Then
                                        Detalhe &= " - " & row("DscOrdClb")
                                    End If
                                End If

                                '--- Código/Descrição dos Objectos
                                If Not row.IsNull("CodObjeto") AndAlso row("CodObjeto") <> "" Then
                                    ' Each later part is prefixed by " / " only when Detalhe
                                    ' already holds text; for example order OC1 with description
                                    ' Calib and object OB2 without description give "OC1 - Calib /
                                    ' OB2".
                                    Detalhe &= If(Detalhe <> "", " / ", "") & row("CodObjeto")
                                    If Not row.IsNull("DscObjeto") AndAlso row("DscObjeto") <> "" Then
                                        Detalhe &= " - " & row("DscObjeto")
                                    End If
                                End If

                                '--- Código/Descrição dos Centros de Custo
                                If Not row.IsNull("FlgTipEnt") AndAlso row("FlgTipEnt").ToString().ToUpper() = "I" Then
                                    If Not row.IsNull("CodCenCst") AndAlso row("CodCenCst") <> "" Then
                                        Detalhe &= If(Detalhe <> "", " / ", "") & row("CodCenCst")
                                        If Not row.IsNull("DscCenCst") AndAlso row("DscCenCst") <> "" Then
                                            Detalhe &= " - " & row("DscCenCst")
                                        End If
                                    End If
                                ElseIf Not row.IsNull("FlgTipEnt") AndAlso row("FlgTipEnt").ToString.ToUpper = "E" Then
                                    If Not row.IsNull("CodCliNte") AndAlso row("CodCliNte") <> "" Then
                                        Detalhe &= If(Detalhe <> "", " / ", "") & row("CodCliNte")
                                        ' CampoNomeCodForNcd was set before the loop by engine:
                                        ' Forneced_1.NomFtsFcd for JET, NomFtsFcd for SQL-Server.
                                        If Not row.IsNull(CampoNomeCodForNcd) AndAlso row(CampoNomeCodForNcd) <> "" Then
                                            Detalhe &= " - " & row(CampoNomeCodForNcd)
                                        End If
                                    End If
                                End If

                            ElseIf Not row.IsNull("CodMovMto") AndAlso row("CodMovMto").ToString.ToUpper = "E" Then
                                '--- Entradas
                                .ImageIndex = 0 : .SubItems.Add(Funções.LoadString("F1979"))

                                '--- Código/Descrição da Entrada
                                If Not row.IsNull("CodEntrda") AndAlso row("CodEntrda") <> "" Then
                                    ' With an empty entry code nothing is added, even when a
                                    ' supplier code exists, because the supplier part sits inside
                                    ' this check.
                                    Detalhe = row("CodEntrda")
                                    If Not row.IsNull("DscEntrda") AndAlso row("DscEntrda") <> "" Then
                                        Detalhe &= " - " & row("DscEntrda")
                                    End If
                                    '--- Código/Descrição do Fornecedor
                                    If Not row.IsNull("CodForNcd") AndAlso row("CodForNcd") <> "" Then
                                        ' Detalhe already holds the entry code here, so " / "
                                        ' always precedes the supplier code, giving for example
                                        ' "EN5 / F01".
                                        Detalhe &= If(Detalhe <> "", " / ", "") & row("CodForNcd")
                                        ' Reads CampoNomeCliNte, which is Forneced.NomFtsFcd for
                                        ' JET and NomFtsFcd for SQL-Server.
                                        If Not row.IsNull(CampoNomeCliNte) AndAlso row(CampoNomeCliNte) <> "" Then
                                            Detalhe &= " - " & row(CampoNomeCliNte)
                                        End If
                                    End If
                                End If

                            ElseIf Not row.IsNull("CodMovMto") AndAlso row("CodMovMto").ToString.ToUpper = "F" Then
                                '--- Apuramento de Classificação de Entradas
                                .ImageIndex = 4 : .SubItems.Add(Funções.LoadString("F2135"))

                                '--- Código/Descrição da Entrada
                                If Not row.IsNull("CodEntrda") AndAlso row("CodEntrda") <> "" Then
                                    ' F rows build their detail exactly as E rows do, from entry
                                    ' and supplier; only the caption differs, and the icon is 4,
                                    ' the one A rows use.
                                    Detalhe = row("CodEntrda")
                                    If Not row.IsNull("DscEntrda") AndAlso row("DscEntrda") <> "" Then
                                        Detalhe &= " - " & row("DscEntrda")
                                    End If
                                    '--- Código/Descrição do Fornecedor
                                    If Not row.IsNull("CodForNcd") AndAlso row("CodForNcd") <> "" Then
                                        Detalhe &= If(Detalhe <> "", " / ", "") & row("CodForNcd")
                                        If Not row.IsNull(CampoNomeCliNte) AndAlso row(CampoNomeCliNte) <> "" Then
                                            Detalhe &= " - " & row(CampoNomeCliNte)
                                        End If
                                    End If
                                End If

                            ElseIf Not row.IsNull("CodMovMto") AndAlso row("CodMovMto").ToString.ToUpper = "I" Then
                                '--- Inventários
                                .ImageIndex = 3 : .SubItems.Add(Funções.LoadString("F2045"))

                                '--- Número de Inventário/Descrição
                                If Not row.IsNull("CodInvTar") AndAlso row("CodInvTar") <> "" Then
                                    ' Inventory rows show only the inventory number and its
                                    ' description.
                                    Detalhe = row("CodInvTar")
                                    If Not row.IsNull("DscInvTar") AndAlso row("DscInvTar") <> "" Then
                                        Detalhe &= " - " & row("DscInvTar")
                                    End If
                                End If

                            ElseIf Not row.IsNull("CodMovMto") AndAlso row("CodMovMto").ToString.ToUpper = "S" Then
                                '--- Saída
                                .ImageIndex = 1 : .SubItems.Add(Funções.LoadString("F1983"))

                                '--- Código/Descrição da Ordem de Calibração
                                If Not row.IsNull("CodOrdClb") AndAlso row("CodOrdClb") <> "" Then
                                    ' S rows build their detail the same way as A rows: order,
                                    ' object, then cost centre or client according to FlgTipEnt.
                                    Detalhe = row("CodOrdClb")
                                    If Not row.IsNull("DscOrdClb") AndAlso row("DscOrdClb") <> "" Then
                                        Detalhe &= " - " & row("DscOrdClb")
                                    End If
                                End If

                                '--- Código/Descrição dos Objectos
                                If Not row.IsNull("CodObjeto") AndAlso row("CodObjeto") <> "" Then
                                    Detalhe &= If(Detalhe <> "", " / ", "") & row("CodObjeto")
                                    If Not row.IsNull("DscObjeto") AndAlso row("DscObjeto") <> "" Then
                                        Detalhe &= " - " & row("DscObjeto")
                                    End If
                                End If

                                '--- Código/Descrição dos Centros de Custo
                                If Not row.IsNull("FlgTipEnt") AndAlso row("FlgTipEnt").ToString().ToUpper() = "I" Then
                                    If Not row.IsNull("CodCenCst") AndAlso row("CodCenCst") <> "" Then
                                        Detalhe &= If(Detalhe <> "", " / ", "") & row("CodCenCst")
                                        If Not row.IsNull("DscCenCst") AndAlso row("DscCenCst") <> "" Then
                                            Detalhe &= " - " & row("DscCenCst")
                                        End If
                                    End If
                                ElseIf Not row.IsNull("FlgTipEnt") AndAlso row("FlgTipEnt").ToString.ToUpper = "E" Then
                                    ' Same client rule as for A rows; the name again comes from
                                    ' CampoNomeCodForNcd.
                                    If Not row.IsNull("CodCliNte") AndAlso row("CodCliNte") <> "" Then
                                        Detalhe &= If(Detalhe <> "", " / ", "") & row("CodCliNte")
                                        If Not row.IsNull(CampoNomeCodForNcd) AndAlso row(CampoNomeCodForNcd) <> "" Then
                                            Detalhe &= " - " & row(CampoNomeCodForNcd)
                                        End If
                                    End If
                                End If

                            ElseIf Not row.IsNull("CodMovMto") AndAlso row("CodMovMto").ToString.ToUpper = "T" Then
                                '--- Transferência
                                .ImageIndex = 2 : .SubItems.Add(Funções.LoadString("F2090"))
                                ' Transfer rows show the transfer code and description, then one
                                ' warehouse chosen by the sign of QtdMovMto; without a transfer
                                ' code no warehouse is shown.
                                If Not row.IsNull("CodTrfcia") AndAlso row("CodTrfcia") <> "" Then
                                    Detalhe = row("CodTrfcia")
                                    If Not row.IsNull("DscTrfcia") AndAlso row("DscTrfcia") <> "" Then
                                        Detalhe &= " - " & row("DscTrfcia")
                                    End If
                                    '--- Valida Armazéns de Origem e Destino (CodArz01_ = Origem) (CodArz02_ = Destino)
                                    If Not row.IsNull("QtdMovMto") AndAlso IsNumeric(row("QtdMovMto")) Then
                                        ' A zero or positive quantity shows the origin warehouse
                                        ' CodArz01_ with DscArz01_; a negative one shows the
                                        ' destination CodArz02_ with DscArmaze, the Armazem join
                                        ' being on CodArz02_; a null or non-numeric quantity shows
                                        ' neither.
                                        If CDbl(row("QtdMovMto")) >= 0 Then
                                            '--- Valida Armazém de Origem
                                            If Not row.IsNull("CodArz01_") AndAlso row("CodArz01_") <> "" Then
                                                Detalhe &= If(Detalhe <> "", " / ", "") & row("CodArz01_")
                                                If Not row.IsNull("DscArz01_") AndAlso row("DscArz01_") <> "" Then
                                                    Detalhe &= " - " & row("DscArz01_")
                                                End If
                                            End If
                                        Else
                                            '--- Valida Armazéns de Destino
                                            If Not row.IsNull("CodArz02_") AndAlso row("CodArz02_") <> "" Then
                                                Detalhe &= If(Detalhe <> "", " / ", "") & row("CodArz02_")
                                                If Not row.IsNull("DscArmaze") AndAlso row("DscArmaze") <> "" Then
                                                    Detalhe &= " - " & row("DscArmaze")
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            '------------------------
                            '--- Detalhe do Movimento
                            '------------------------
                            .SubItems.Add(Detalhe)

                            '-------------------------
                            '--- Unidade de Medida
                            '-------------------------
                            .SubItems.Add(If(Not row.IsNull("UndArtigo"), row("UndArtigo").ToString.ToUpper, ""))

                            '-------------------------
                            '--- Quantidade Movimentada
                            '-------------------------
                            If Not row.IsNull("QtdMovMto") Then
                                ' Only transfers may flip the sign: with FlgCnsLid true the stored
                                ' quantity is shown, otherwise its negation, so a stored 5 shows
                                ' as -5 and a stored -5 as 5; every other type shows QtdMovMto as
                                ' stored.
                                If Not row.IsNull("CodMovMto") AndAlso row("CodMovMto").ToString.ToUpper = "T" Then
                                    If Not row.IsNull("FlgCnsLid") AndAlso CBool(row("FlgCnsLid")) Then
                                        .SubItems.Add(CDbl(row("QtdMovMto")).ToDecimal)
                                    Else
                                        .SubItems.Add((-CDbl(row("QtdMovMto"))).ToDecimal)
                                    End If
                                Else
                                    .SubItems.Add(CDbl(row("QtdMovMto")).ToDecimal)
                                End If
                            Else
                                ' A null quantity still adds a cell with 0, which keeps the
                                ' balance in the sixth column.
                                .SubItems.Add(0.0.ToDecimal)
                            End If

                            '-------------------------
                            '--- Quantidade do Artigo
                            '-------------------------
                            .SubItems.Add(CDbl(If(Not row.IsNull("QtdTotArt"), row("QtdTotArt"), 0)).ToDecimal)

                            '--- Coloca o Item da List a Negro ou Vermelho de acordo com o saldo do Artigo (<= 0 = Vermelho)
                            .ForeColor = If(Not row.IsNull("QtdTotArt") AndAlso CDbl(row("QtdTotArt")) > 0, SystemColors.WindowText, Color.Red)
                            ' ForeColor is red when QtdTotArt is null or at most zero and window
                            ' text otherwise; because a null balance is shown as 0, a red 0 can
                            ' come from either case.
                            Items.Add(ListItem)
                        End With
                    Next row
                    ' Added in one call after the loop; if any row throws, the Catch skips this
                    ' line, so the list stays empty rather than partly filled.
                    LVErro.Items.AddRange(Items.ToArray)
                Catch ex As Exception
                    ' The dialog shows only the exception message; after it closes, the method
                    ' still sorts, selects and counts, all on an empty list.
                    Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            ds.Clear()
        End Using

        With LVErro
            '--- Atribuí o Sorter
            ' Rows that CSErro finds equal keep their order in Items, the order of the query (by
            ' DatMovMto, then by movement number), since the list's sort does not keep it.
            .ListViewItemSorter = Comparer(Of ListViewItem).Create(Function(X, Y) If(CSErro.Compare(X, Y) <> 0, CSErro.Compare(X, Y), Items.IndexOf(X).CompareTo(Items.IndexOf(Y))))

            '--- Reordena os items da List
            .Sort()

            '--- Desactiva a Refrescamento automático
            .EndUpdate()

            'Seleciona o primeiro movimento com saldo a vermelho, se não o 1º item caso exista algum
            Dim item = .Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.ForeColor = Color.Red)
            ' The first red row in sorted order, the earliest movement with a null or non-positive
            ' balance, gets selection, focus and scroll; with no red row the first row does, and
            ' an empty list selects nothing.
            If item IsNot Nothing Then
                item.Selected = True
                item.Focused = True
                item.EnsureVisible()
            ElseIf .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If

            '-------------------------------------------------------------
            '--- Adiciona e apresenta total de Registos na Pesquisa
            '-------------------------------------------------------------
            LBRegistos.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F1972"), "")

            '--- Seleciona a Tabela
            .Select()
            ' Runs after the rows are final so that RedimListView sizes the columns to the loaded
            ' text; the count label above shows the row count with its caption, or nothing when no
            ' row was read.
            .Focus()

            '--- Redimensiona a colunas
            Funções.RedimListView(LVErro)
        End With
    End Sub


End Class
