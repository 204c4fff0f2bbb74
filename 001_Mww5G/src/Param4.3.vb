' Configures the Param4 form each time it loads, turning one shared layout into one of several
' pickers chosen by the string in Me.Tag. Param4_Load first copies Principal.Produto into the
' helper modules and loads every toolbar, menu and context-menu caption through
' Funções.LoadString. It then runs the block for the matching tag, which picks an icon and title,
' hides the commands that mode does not use, and fills TVParam. LVParam.Tag records which mode
' last built the list's columns: a different mode clears and rebuilds them with a fresh sorter,
' while the same mode only re-captions them and keeps the items, sort and search text. Some modes
' also remember the warehouse, order parameters or object code they were opened with, and clear
' the filter when these change.
Imports System.Windows.Forms
Imports WindowsControl
Imports GalteTra

Partial Public Class Param4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the form's Load event. The mode blocks below are separate If statements rather than
    ''' ElseIf, but each tests a different literal, so a given Me.Tag enters at most one of them
    ''' (FuncionariosOT shares a block with Funcionarios). A tag that matches none gets only the
    ''' shared captions and the cursor changes.
    ''' </summary>
    Private Sub Param4_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The same product code is pushed into all five helper modules before any caption is
        ' loaded, so every string lookup later in this method runs after these assignments.
        Funções.Produto = Principal.Produto
        Materiais.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        Trabalhos.Produto = Principal.Produto

        ' Idioma is read from Propriedades after Propriedades.Produto has been set just above.
        Idioma = Propriedades.Idioma

        ' The wait cursor stays on for all mode setup, including tree and list loading, and is put
        ' back only by the last statement of the method.
        Me.Cursor = Cursors.WaitCursor

        ' Captions come from Funções.LoadString by key. A toolbar item and its menu twin further
        ' down use the same key, so both show identical text and a caption change has to be made
        ' in both places.
        With Funções
            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
            EstadoOT.Text = .LoadString("F0416")
            EstadoOTProgramada.Text = .LoadString("F0417")
            EstadoOTEmCurso.Text = .LoadString("F0418")
            EstadoOTExecutada.Text = .LoadString("F4019")
            EstadoOTAprovada.Text = .LoadString("F4020")
            EstadoOTTerminada.Text = .LoadString("F0419")
            EstadoOTNaoRealizada.Text = .LoadString("F2349")
            EstadoEnc.Text = .LoadString("F2782")
            EstadoEncPreparacao.Text = .LoadString("F5125")
            EstadoEncPreparada.Text = .LoadString("F2699")
            EstadoEncEmitida.Text = .LoadString("F2700")
            EstadoEncRecPar.Text = .LoadString("F2701")
            EstadoEncRecTot.Text = .LoadString("F2702")
            StockArmazem.Text = .LoadString("F1973")
            Fornecedores.Text = .LoadString("F0229")
            Estatisticas.Text = .LoadString("F3664")
            Procurar.Text = .LoadString("F0003")
            Limpar.Text = .LoadString("F0002")

            ' Artigos shows the caption of whichever scope option is checked. The object-scope key
            ' depends on the product: AWW and AWWE use one key, any other product uses the other.
            ' When no option is checked, the ArtigosTodos caption is used.
            If ArtigosObjecto.Checked Then
                Artigos.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2969", "F2968"))
            ElseIf ArtigosOT.Checked Then
                Artigos.Text = .LoadString("F2970")
            ElseIf ArtigosTodos.Checked Then
                Artigos.Text = .LoadString("F0175")
            Else
                Artigos.Text = .LoadString("F0175")
            End If
            ' The scope options get their own captions here, before any mode block runs, so the
            ' fallback code further down can copy ArtigosTodos.Text into Artigos and the title.
            ArtigosTodos.Text = .LoadString("F0175")
            ArtigosObjecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2969", "F2968"))
            ArtigosOT.Text = .LoadString("F2970")
            Disponibilidade.Text = .LoadString("F5005")
            Conjunto.Text = .LoadString("F0190")
            VaiPara.Text = .LoadString("F0307")
            ' Objecto is captioned here for every mode; ArtigosArmazem and Ferramentas overwrite
            ' it later with their own key.
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))

            ' Context-menu items mirror the toolbar captions above key for key.
            CarregaDadosMenuItem.Text = .LoadString("F0420")
            ExpandirMenuItem.Text = .LoadString("F0308")
            VaiParaTVMenuItem.Text = .LoadString("F0307")
            VaiParaMenuItem.Text = .LoadString("F0307")
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            EstadoOTMenuItem.Text = .LoadString("F0416")
            EstadoOTProgramadaMenuItem.Text = .LoadString("F0417")
            EstadoOTEmCursoMenuItem.Text = .LoadString("F0418")
            EstadoOTExecutadaMenuItem.Text = .LoadString("F4019")
            EstadoOTAprovadaMenuItem.Text = .LoadString("F4020")
            EstadoOTTerminadaMenuItem.Text = .LoadString("F0419")
            EstadoOTNaoRealizadaMenuItem.Text = .LoadString("F2349")
            EstadoEncMenuItem.Text = .LoadString("F2782")
            EstadoEncPreparacaoMenuItem.Text = .LoadString("F5125")
            EstadoEncPreparadaMenuItem.Text = .LoadString("F2699")
            EstadoEncEmitidaMenuItem.Text = .LoadString("F2700")
            EstadoEncRecParMenuItem.Text = .LoadString("F2701")
            EstadoEncRecTotMenuItem.Text = .LoadString("F2702")
            StockArmazemMenuItem.Text = .LoadString("F1973")
            FornecedoresMenuItem.Text = .LoadString("F0229")
            EstatisticasMenuItem.Text = .LoadString("F3664")
            DisponibilidadeMenuItem.Text = .LoadString("F5005")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparMenuItem.Text = .LoadString("F0002")

            ' The CMTV items get their captions whatever the mode; only the Objectos block later
            ' changes their Enabled state.
            CMTVParqueSistemas.Text = .LoadString("F0236")
            CMTVParqueCenCusto.Text = .LoadString("F0220")
            CMTVParqueClientes.Text = .LoadString("F0221")
            CMTVParqueLocalizacoes.Text = .LoadString("F4089")
            CMTVParamNormaMateriais.Text = .LoadString("F0232")
            CMTVParamArtigosObjeto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2969", "F2968"))

            ' LBTVView takes its tooltip from the same string table as the captions.
            ToolTip.SetToolTip(LBTVView, Funções.LoadString("F3081"))

        End With

        ' Article picker restricted to a warehouse. Unlike most modes it keeps StockArmazem,
        ' Fornecedores, Estatisticas, ListaPrincipal, Artigos and Conjunto visible, and only
        ' relabels ListaPrincipal.
        If Me.Tag = "ArtigosArmazem" Then

            ' Each mode takes its window icon from a fixed index of ImageList, converted from a
            ' Bitmap by ObsaRen.Win32.IconDoBitmap. That index must exist in ImageList, or the
            ' Images lookup throws.
            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(33), Bitmap))
            ' The title ends with the current Artigos caption, so it reflects the scope caption
            ' chosen in the With block above. For example, with ArtigosTodos checked the last part
            ' is the ArtigosTodos caption.
            Me.Text = Funções.LoadString("F0232") & " - " & Funções.LoadString("F1943") & " - " & Artigos.Text

            Incluir.Visible = False
            Abrir.Visible = False
            Excluir.Visible = False
            Sep1.Visible = False
            EstadoOT.Visible = False
            Sep2.Visible = False
            EstadoEnc.Visible = False
            Sep3.Visible = False
            Disponibilidade.Visible = False
            Sep5.Visible = False
            ' ListaPrincipal keeps its place but takes this mode's caption, set for the toolbar
            ' item and its menu twin alike.
            ListaPrincipal.Text = Funções.LoadString("F1086")
            Sep1MenuItem.Visible = False
            IncluirMenuItem.Visible = False
            AbrirMenuItem.Visible = False
            ExcluirMenuItem.Visible = False
            Sep2MenuItem.Visible = False
            EstadoOTMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            EstadoEncMenuItem.Visible = False
            DisponibilidadeMenuItem.Visible = False
            Sep6MenuItem.Visible = False
            ListaPrincipalMenuItem.Text = Funções.LoadString("F1086")
            Objecto.Text = Funções.LoadString("F1943")
            ' When SelArmazem is False, both the label and the code box are disabled, so the
            ' warehouse supplied by the caller cannot be edited here.
            Objecto.Enabled = SelArmazem
            CodObjecto.Enabled = SelArmazem

            ' CodObjecto.Tag caches the warehouse the form was last loaded for. An empty tag on
            ' first load, or a different Armazem, stores the new code and calls CarregarArmazem;
            ' the same warehouse skips the reload. Example: the tag is empty and Armazem is "A1",
            ' so the tag becomes "A1" and CarregarArmazem runs. Reopening with "A1" does nothing.
            If String.IsNullOrEmpty(CodObjecto.Tag) Then
                CodObjecto.Tag = Armazem
                CarregarArmazem()
            ElseIf Armazem <> CodObjecto.Tag Then
                CodObjecto.Tag = Armazem
                CarregarArmazem()
            End If

            ' The object scope is offered only when CódigoObjecto is set. If it is empty but
            ' ArtigosObjecto was left checked from an earlier opening, the scope falls back to all
            ' articles: the options, the Artigos caption and the title are reset, the list and set
            ' commands are re-enabled, and LimparFiltro is called.
            If CódigoObjecto <> "" Then
                ArtigosObjecto.Enabled = True
            Else
                ArtigosObjecto.Enabled = False
                If ArtigosObjecto.Checked = True Then
                    ArtigosTodos.Checked = True
                    ArtigosObjecto.Checked = False
                    ArtigosOT.Checked = False
                    Artigos.Text = ArtigosTodos.Text
                    ' Rebuilds the title with the ArtigosTodos caption, matching the Artigos text
                    ' just assigned.
                    Me.Text = Funções.LoadString("F0232") & " - " & Funções.LoadString("F1943") & " - " & ArtigosTodos.Text
                    ' ListaPrincipal and Conjunto are re-enabled with their menu twins only on
                    ' this fallback path; otherwise their Enabled state stays as the previous
                    ' opening left it.
                    ListaPrincipal.Enabled = True
                    Conjunto.Enabled = True
                    ListaPrincipalMenuItem.Enabled = True
                    ConjuntoMenuItem.Enabled = True
                    LimparFiltro()
                End If
            End If

            ' The OT scope uses the same fallback, keyed on CodigoOT. An empty code disables
            ' ArtigosOT and, if it was checked, switches back to all articles exactly as above.
            If CodigoOT <> "" Then
                ArtigosOT.Enabled = True
            Else
                ArtigosOT.Enabled = False
                If ArtigosOT.Checked = True Then
                    ArtigosTodos.Checked = True
                    ArtigosObjecto.Checked = False
                    ArtigosOT.Checked = False
                    Artigos.Text = ArtigosTodos.Text
                    Me.Text = Funções.LoadString("F0232") & " - " & Funções.LoadString("F1943") & " - " & ArtigosTodos.Text
                    ListaPrincipal.Enabled = True
                    Conjunto.Enabled = True
                    ListaPrincipalMenuItem.Enabled = True
                    ConjuntoMenuItem.Enabled = True
                    LimparFiltro()
                End If
            End If

            ' The article tree is rebuilt on every load of this mode, after the scope options and
            ' the warehouse cache are settled.
            CarregarTreeViewArtigos()
            ' VaiParaTVMenuItem and its separator are hidden in this mode, as in most modes below.
            ' Only DocumentosCusto keeps the item, enabled according to VaiParaInactivo.
            Sep2TVMenuItem.Visible = False
            VaiParaTVMenuItem.Visible = False

            ' LVParam.Tag is compared but not assigned in this block, and the rebuild branch
            ' leaves the main list layout to CarregarListViewArtigos. The rebuild also resets the
            ' search prompt, disables Limpar, shows the object code box limited to four
            ' characters, and rebuilds LVSubstitutos from scratch.
            If LVParam.Tag <> "ArtigosArmazem" Then
                ' Throughout this method, a gray ProcurarPor is treated as showing the localised
                ' prompt rather than a typed search. Setting the colour and the prompt together
                ' keeps that pairing.
                ProcurarPor.ForeColor = Color.Gray
                ProcurarPor.Text = Funções.LoadString("F0363")
                Limpar.Enabled = False
                LimparMenuItem.Enabled = False
                Objecto.Visible = True
                CodObjecto.MaxLength = 4
                CodObjecto.Visible = True
                CarregarListViewArtigos()
                ' LVSubstitutos gets six columns and its own sorter, CSSubstitutos, which is
                ' independent of CSParam and starts on column 0 ascending.
                With LVSubstitutos
                    .Clear()
                    ' Alignment is assigned twice; SnapToGrid, set second, is the value that
                    ' remains.
                    .Alignment = System.Windows.Forms.ListViewAlignment.Left
                    .SmallImageList = ImageList7
                    .StateImageList = Nothing
                    .LargeImageList = Nothing
                    .Alignment = ListViewAlignment.SnapToGrid
                    .View = View.Details
                    .Columns.Add(Funções.LoadString("F3161"), 90, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0137"), 120, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F3160"), 110, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F1951"), 70, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F0166"), 30, HorizontalAlignment.Left)
                    ' The last column adds the warehouse currency in brackets when
                    ' RegArmazem.CodMoeda is not empty. With "EUR" the caption becomes the loaded
                    ' text plus " (EUR)"; with an empty code it is the loaded text alone. The same
                    ' rule is repeated wherever a currency column is captioned.
                    .Columns.Add(Funções.LoadString("F0200") & If(Me.RegArmazem.CodMoeda <> "", " (" & Me.RegArmazem.CodMoeda & ")", ""), 110, HorizontalAlignment.Right)
                    CSSubstitutos.SortColumn = 0
                    CSSubstitutos.Data = False
                    CSSubstitutos.Numeric = False
                    CSSubstitutos.Order = Windows.Forms.SortOrder.Ascending
                    ' The sorter is attached before Sort so the first sort uses CSSubstitutos'
                    ' settings. SetSortIcon then receives the same column and order, so the header
                    ' agrees with the sorter.
                    .ListViewItemSorter = CSSubstitutos
                    .Sort()
                    .SetSortIcon(CSSubstitutos.SortColumn, CSSubstitutos.Order)
                    .MultiSelect = False
                End With
                ' Funções.RedimListView is called only after all columns exist, as in each rebuild
                ' below.
                Funções.RedimListView(LVSubstitutos)
            Else
                ' Same mode as the last opening: the items and sort state are kept, and only the
                ' captions are reloaded from the string table. A typed search, shown in a non-gray
                ' colour, is left as it is.
                If ProcurarPor.ForeColor = Color.Gray Then ProcurarPor.Text = Funções.LoadString("F0363")
                With LVParam
                    ' ModoVisualizacaoArtigosTV selects the layout to relabel. ArtigosObjeto has
                    ' eight columns (indices 0 to 7) and NormaMateriais has six; any other value
                    ' leaves the captions unchanged. The indices must match the columns actually
                    ' present on LVParam.
                    If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                        .Columns(0).Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
                        .Columns(1).Text = Funções.LoadString("F0181")
                        .Columns(2).Text = Funções.LoadString("F0137")
                        .Columns(3).Text = Funções.LoadString("F1639")
                        .Columns(4).Text = Funções.LoadString("F2018")
                        .Columns(5).Text = Funções.LoadString("F1951")
                        .Columns(6).Text = Funções.LoadString("F0166")
                        .Columns(7).Text = Funções.LoadString("F0200") & If(Me.RegArmazem.CodMoeda <> "", " (" & Me.RegArmazem.CodMoeda & ")", "")
                    ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                        .Columns(0).Text = Funções.LoadString("F0181")
                        .Columns(1).Text = Funções.LoadString("F0137")
                        .Columns(2).Text = Funções.LoadString("F2018")
                        .Columns(3).Text = Funções.LoadString("F1951")
                        .Columns(4).Text = Funções.LoadString("F0166")
                        .Columns(5).Text = Funções.LoadString("F0200") & If(Me.RegArmazem.CodMoeda <> "", " (" & Me.RegArmazem.CodMoeda & ")", "")
                    End If
                    ' The sort icon is reapplied from CSParam's stored column and order, which
                    ' carry over between openings.
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                End With
                ' Indices 0 to 5 assume the six columns added to LVSubstitutos by the rebuild
                ' branch of this mode.
                With LVSubstitutos
                    .Columns(0).Text = Funções.LoadString("F3161")
                    .Columns(1).Text = Funções.LoadString("F0137")
                    .Columns(2).Text = Funções.LoadString("F3160")
                    .Columns(3).Text = Funções.LoadString("F1951")
                    .Columns(4).Text = Funções.LoadString("F0166")
                    .Columns(5).Text = Funções.LoadString("F0200") & If(Me.RegArmazem.CodMoeda <> "", " (" & Me.RegArmazem.CodMoeda & ")", "")
                    .SetSortIcon(CSSubstitutos.SortColumn, CSSubstitutos.Order)
                End With
            End If

            ' Multi-selection follows MultiArtigos on both paths and is set after the list has
            ' been built or reused.
            LVParam.MultiSelect = MultiArtigos

        End If

        ' Picker over document types. The tree shows the root returned by
        ' Funções.CarregarTiposDocumentos, and the list has seven columns. Almost all toolbar and
        ' menu commands are hidden; ListaPrincipal stays, with its own caption.
        If Me.Tag = "DocumentosCusto" Then

            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(3), Bitmap))
            Me.Text = Funções.LoadString("F0421")

            Incluir.Visible = False
            Abrir.Visible = False
            Excluir.Visible = False
            Sep1.Visible = False
            EstadoOT.Visible = False
            Sep2.Visible = False
            EstadoEnc.Visible = False
            Sep3.Visible = False
            StockArmazem.Visible = False
            Fornecedores.Visible = False
            Estatisticas.Visible = False
            Sep4.Visible = False
            Disponibilidade.Visible = False
            Sep5.Visible = False
            ListaPrincipal.Text = Funções.LoadString("F1087")
            Artigos.Visible = False
            Sep7.Visible = False
            Sep1MenuItem.Visible = False
            IncluirMenuItem.Visible = False
            AbrirMenuItem.Visible = False
            ExcluirMenuItem.Visible = False
            Sep2MenuItem.Visible = False
            EstadoOTMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            EstadoEncMenuItem.Visible = False
            StockArmazemMenuItem.Visible = False
            FornecedoresMenuItem.Visible = False
            EstatisticasMenuItem.Visible = False
            Sep5MenuItem.Visible = False
            DisponibilidadeMenuItem.Visible = False
            Sep6MenuItem.Visible = False
            ListaPrincipalMenuItem.Text = Funções.LoadString("F1087")
            ' Unlike other modes, the tree's VaiPara entry stays visible here and is enabled
            ' unless VaiParaInactivo is True.
            VaiParaTVMenuItem.Enabled = Not VaiParaInactivo
            ' With TB1 hidden, TVParam moves to (5, 5) and grows 40 pixels from its current
            ' height, so 300 becomes 340. The same two lines recur in most modes below.
            TB1.Visible = False
            TVParam.Location = New Point(5, 5)
            TVParam.Size = New Size(TVParam.Width, TVParam.Height + 40)

            ' The tree is cleared and given one root, so Nodes(0) exists when it is expanded after
            ' the sort.
            With TVParam
                .Nodes.Clear()
                .Nodes.Add(Funções.CarregarTiposDocumentos())
                .Sort()
                .Nodes(0).Expand()
            End With

            ' First opening in this mode, or an opening after another mode. Filtro is reset, the
            ' object box is hidden, SC1 is docked to fill, SC2's second panel is collapsed with
            ' its splitter fixed, and LVParam is rebuilt with its Tag set to this mode, so the
            ' next opening takes the relabel branch.
            If LVParam.Tag <> "DocumentosCusto" Then
                Filtro = False
                ProcurarPor.ForeColor = Color.Gray
                ProcurarPor.Text = Funções.LoadString("F0363")
                Limpar.Enabled = False
                LimparMenuItem.Enabled = False
                Objecto.Visible = False
                CodObjecto.Visible = False
                SC1.Dock = DockStyle.Fill
                SC2.IsSplitterFixed = True
                SC2.Panel2Collapsed = True
                With LVParam
                    .Tag = "DocumentosCusto"
                    .Clear()
                    .Alignment = System.Windows.Forms.ListViewAlignment.Left
                    .SmallImageList = ImageList7
                    .StateImageList = Nothing
                    .LargeImageList = Nothing
                    .Alignment = ListViewAlignment.SnapToGrid
                    .View = View.Details
                    .Columns.Add(Funções.LoadString("F0136"), 80, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0104"), 70, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0013"), 80, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0137"), 90, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0422"), 75, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F0423"), 75, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F0424"), 75, HorizontalAlignment.Right)
                    ' The initial sort is ascending on column 1, with CSParam.Data set to True and
                    ' Numeric left False.
                    CSParam.SortColumn = 1
                    CSParam.Data = True
                    CSParam.Numeric = False
                    CSParam.Order = Windows.Forms.SortOrder.Ascending
                    .ListViewItemSorter = CSParam
                    .Sort()
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                    .MultiSelect = False
                End With
                Funções.RedimListView(LVParam)
            Else
                If ProcurarPor.ForeColor = Color.Gray Then ProcurarPor.Text = Funções.LoadString("F0363")
                With LVParam
                    ' Indices 0 to 6 assume the seven columns added in the rebuild branch.
                    .Columns(0).Text = Funções.LoadString("F0136")
                    .Columns(1).Text = Funções.LoadString("F0104")
                    .Columns(2).Text = Funções.LoadString("F0013")
                    .Columns(3).Text = Funções.LoadString("F0137")
                    .Columns(4).Text = Funções.LoadString("F0422")
                    .Columns(5).Text = Funções.LoadString("F0423")
                    .Columns(6).Text = Funções.LoadString("F0424")
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                End With
            End If

        End If

        ' Picker over incoming documents for a warehouse. It uses the same document-type tree as
        ' DocumentosCusto, but also hides the ListaPrincipal and Conjunto commands, and its list
        ' has five columns including a currency caption.
        If Me.Tag = "DocumentosEntrada" Then

            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(3), Bitmap))
            Me.Text = Funções.LoadString("F3869")

            Incluir.Visible = False
            Abrir.Visible = False
            Excluir.Visible = False
            Sep1.Visible = False
            EstadoOT.Visible = False
            Sep2.Visible = False
            EstadoEnc.Visible = False
            Sep3.Visible = False
            StockArmazem.Visible = False
            Fornecedores.Visible = False
            Estatisticas.Visible = False
            Sep4.Visible = False
            Disponibilidade.Visible = False
            Sep5.Visible = False
            ListaPrincipal.Visible = False
            Sep6.Visible = False
            Artigos.Visible = False
            Sep7.Visible = False
            Conjunto.Visible = False
            Sep9.Visible = False
            Sep1MenuItem.Visible = False
            IncluirMenuItem.Visible = False
            AbrirMenuItem.Visible = False
            ExcluirMenuItem.Visible = False
            Sep2MenuItem.Visible = False
            EstadoOTMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            EstadoEncMenuItem.Visible = False
            StockArmazemMenuItem.Visible = False
            FornecedoresMenuItem.Visible = False
            EstatisticasMenuItem.Visible = False
            Sep5MenuItem.Visible = False
            DisponibilidadeMenuItem.Visible = False
            Sep6MenuItem.Visible = False
            ListaPrincipalMenuItem.Visible = False
            Sep7MenuItem.Visible = False
            ConjuntoMenuItem.Visible = False
            Sep8MenuItem.Visible = False
            TB1.Visible = False
            TVParam.Location = New Point(5, 5)
            TVParam.Size = New Size(TVParam.Width, TVParam.Height + 40)

            With TVParam
                .Nodes.Clear()
                .Nodes.Add(Funções.CarregarTiposDocumentos())
                .Sort()
                .Nodes(0).Expand()
            End With

            ' The warehouse cache works as in ArtigosArmazem, except that a change of warehouse
            ' after the first load also calls LimparFiltro. The first load, with an empty tag,
            ' only stores the code and calls CarregarArmazem. Example: last opened for "A1" and
            ' now Armazem is "B2", so the tag becomes "B2", then CarregarArmazem and LimparFiltro
            ' run.
            If String.IsNullOrEmpty(CodObjecto.Tag) Then
                CodObjecto.Tag = Armazem
                CarregarArmazem()
            ElseIf Armazem <> CodObjecto.Tag Then
                CodObjecto.Tag = Armazem
                CarregarArmazem()
                LimparFiltro()
            End If

            ' The rebuild creates five columns sorted ascending on column 1 with Data set to True.
            If LVParam.Tag <> "DocumentosEntrada" Then
                Filtro = False
                ProcurarPor.ForeColor = Color.Gray
                ProcurarPor.Text = Funções.LoadString("F0363")
                Limpar.Enabled = False
                LimparMenuItem.Enabled = False
                Objecto.Visible = False
                CodObjecto.Visible = False
                SC1.Dock = DockStyle.Fill
                SC2.IsSplitterFixed = True
                SC2.Panel2Collapsed = True
                With LVParam
                    .Tag = "DocumentosEntrada"
                    .Clear()
                    .Alignment = System.Windows.Forms.ListViewAlignment.Left
                    ' This list takes its small icons from ImageList, not from ImageList7 as most
                    ' other modes do.
                    .SmallImageList = ImageList
                    .StateImageList = Nothing
                    .LargeImageList = Nothing
                    .Alignment = ListViewAlignment.SnapToGrid
                    .View = View.Details
                    .Columns.Add(Funções.LoadString("F0136"), 80, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0104"), 100, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0013"), 105, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0137"), 160, HorizontalAlignment.Left)
                    ' Column 4's caption carries the RegArmazem currency suffix, read after the
                    ' warehouse cache check above.
                    .Columns.Add(Funções.LoadString("F0103") & If(Me.RegArmazem.CodMoeda <> "", " (" & Me.RegArmazem.CodMoeda & ")", ""), 100, HorizontalAlignment.Right)
                    CSParam.SortColumn = 1
                    CSParam.Data = True
                    CSParam.Numeric = False
                    CSParam.Order = Windows.Forms.SortOrder.Ascending
                    .ListViewItemSorter = CSParam
                    .Sort()
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                    .MultiSelect = False
                End With
                Funções.RedimListView(LVParam)
            Else
                If ProcurarPor.ForeColor = Color.Gray Then ProcurarPor.Text = Funções.LoadString("F0363")
                With LVParam
                    .Columns(0).Text = Funções.LoadString("F0136")
                    .Columns(1).Text = Funções.LoadString("F0104")
                    .Columns(2).Text = Funções.LoadString("F0013")
                    .Columns(3).Text = Funções.LoadString("F0137")
                    ' Relabelling recomputes the currency suffix, so a different CodMoeda on this
                    ' opening changes the caption without a rebuild.
                    .Columns(4).Text = Funções.LoadString("F0103") & If(Me.RegArmazem.CodMoeda <> "", " (" & Me.RegArmazem.CodMoeda & ")", "")
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                End With
            End If

        End If

        ' Order picker. The order-state options are not only captioned but also checked and
        ' enabled from EncEmitidas and EncTerminadas. Example: with EncEmitidas True and
        ' EncTerminadas False, Preparacao and Preparada are unchecked and disabled, Emitida and
        ' RecPar are checked and enabled, and RecTot is unchecked and disabled.
        If Me.Tag = "Encomendas" Then

            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(38), Bitmap))
            Me.Text = Funções.LoadString("F2658")

            Incluir.Visible = False
            Abrir.Visible = False
            Excluir.Visible = False
            Sep1.Visible = False
            EstadoOT.Visible = False
            Sep2.Visible = False
            EstadoEncPreparacao.Checked = Not EncEmitidas
            EstadoEncPreparacao.Enabled = Not EncEmitidas
            EstadoEncPreparada.Checked = Not EncEmitidas
            EstadoEncPreparada.Enabled = Not EncEmitidas
            EstadoEncEmitida.Checked = EncEmitidas
            EstadoEncEmitida.Enabled = EncEmitidas
            EstadoEncRecPar.Checked = EncEmitidas
            EstadoEncRecPar.Enabled = EncEmitidas
            EstadoEncRecTot.Checked = EncTerminadas
            EstadoEncRecTot.Enabled = EncTerminadas
            StockArmazem.Visible = False
            Fornecedores.Visible = False
            Estatisticas.Visible = False
            Sep4.Visible = False
            Disponibilidade.Visible = False
            Sep5.Visible = False
            ListaPrincipal.Visible = False
            Sep6.Visible = False
            Artigos.Visible = False
            Sep7.Visible = False
            Conjunto.Visible = False
            Sep9.Visible = False
            IncluirMenuItem.Visible = False
            AbrirMenuItem.Visible = False
            ExcluirMenuItem.Visible = False
            Sep2MenuItem.Visible = False
            EstadoOTMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            ' The menu twins get the same Checked and Enabled values as the toolbar items above,
            ' so both stay in step.
            EstadoEncPreparacaoMenuItem.Checked = Not EncEmitidas
            EstadoEncPreparacaoMenuItem.Enabled = Not EncEmitidas
            EstadoEncPreparadaMenuItem.Checked = Not EncEmitidas
            EstadoEncPreparadaMenuItem.Enabled = Not EncEmitidas
            EstadoEncEmitidaMenuItem.Checked = EncEmitidas
            EstadoEncEmitidaMenuItem.Enabled = EncEmitidas
            EstadoEncRecParMenuItem.Checked = EncEmitidas
            EstadoEncRecParMenuItem.Enabled = EncEmitidas
            EstadoEncRecTotMenuItem.Checked = EncTerminadas
            EstadoEncRecTotMenuItem.Enabled = EncTerminadas
            StockArmazemMenuItem.Visible = False
            FornecedoresMenuItem.Visible = False
            EstatisticasMenuItem.Visible = False
            Sep5MenuItem.Visible = False
            DisponibilidadeMenuItem.Visible = False
            Sep6MenuItem.Visible = False
            ListaPrincipalMenuItem.Visible = False
            Sep7MenuItem.Visible = False
            ConjuntoMenuItem.Visible = False
            Sep8MenuItem.Visible = False
            TB1.Visible = False
            TVParam.Location = New Point(5, 5)
            TVParam.Size = New Size(TVParam.Width, TVParam.Height + 40)

            ' The order-type tree root gets image 38 for both its normal and selected states. With
            ' a single root added, Sort leaves it at Nodes(0).
            With TVParam
                .Nodes.Clear()
                .Nodes.Add(Funções.CarregarTiposEncomendas())
                .Sort()
                .Nodes(0).ImageIndex = 38
                .Nodes(0).SelectedImageIndex = 38
                .Nodes(0).Expand()
            End With
            Sep2TVMenuItem.Visible = False
            VaiParaTVMenuItem.Visible = False

            ' The rebuild creates seven columns sorted ascending on column 4 with Data set to
            ' True, then stores the current order parameters.
            If LVParam.Tag <> "Encomendas" Then
                Filtro = False
                ProcurarPor.ForeColor = Color.Gray
                ProcurarPor.Text = Funções.LoadString("F0363")
                Objecto.Visible = False
                CodObjecto.Visible = False
                SC1.Dock = DockStyle.Fill
                SC2.IsSplitterFixed = True
                SC2.Panel2Collapsed = True
                With LVParam
                    .Tag = "Encomendas"
                    .Clear()
                    .Alignment = System.Windows.Forms.ListViewAlignment.Left
                    .SmallImageList = ImageList7
                    .StateImageList = Nothing
                    .LargeImageList = Nothing
                    .Alignment = ListViewAlignment.SnapToGrid
                    .View = View.Details
                    .Columns.Add(Funções.LoadString("F2688"), 70, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0137"), 80, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0013"), 60, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0095"), 100, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0104"), 60, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F1808"), 50, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0103"), 60, HorizontalAlignment.Right)
                    CSParam.SortColumn = 4
                    CSParam.Data = True
                    CSParam.Numeric = False
                    CSParam.Order = Windows.Forms.SortOrder.Ascending
                    .ListViewItemSorter = CSParam
                    .Sort()
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                    .MultiSelect = False
                End With
                Funções.RedimListView(LVParam)
                ' SelEncEmitidas, SelEncTerminadas and SelEncFornecedor remember the parameters
                ' this list was built for; the relabel branch compares the current values against
                ' them.
                SelEncEmitidas = EncEmitidas
                SelEncTerminadas = EncTerminadas
                SelEncFornecedor = CodigoFornecedor
            Else
                If ProcurarPor.ForeColor = Color.Gray Then ProcurarPor.Text = Funções.LoadString("F0363")
                With LVParam
                    .Columns(0).Text = Funções.LoadString("F2688")
                    .Columns(1).Text = Funções.LoadString("F0137")
                    .Columns(2).Text = Funções.LoadString("F0013")
                    .Columns(3).Text = Funções.LoadString("F0095")
                    .Columns(4).Text = Funções.LoadString("F0104")
                    .Columns(5).Text = Funções.LoadString("F1808")
                    .Columns(6).Text = Funções.LoadString("F0103")
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                End With
                ' Each parameter that changed since the last opening is stored and triggers
                ' LimparFiltro; unchanged ones do nothing. Example: SelEncFornecedor holds "F1"
                ' and CodigoFornecedor is now "F2", so "F2" is stored and the filter is cleared,
                ' while the other two checks pass. If two parameters changed, LimparFiltro is
                ' called twice.
                If EncEmitidas <> SelEncEmitidas Then
                    SelEncEmitidas = EncEmitidas
                    LimparFiltro()
                End If
                If EncTerminadas <> SelEncTerminadas Then
                    SelEncTerminadas = EncTerminadas
                    LimparFiltro()
                End If
                If CodigoFornecedor <> SelEncFornecedor Then
                    SelEncFornecedor = CodigoFornecedor
                    LimparFiltro()
                End If
            End If

        End If

        ' Tool picker. The tree holds the systems from Funções.CarregarSistemas rather than a
        ' fixed type tree, and the list is reloaded on every opening.
        If Me.Tag = "Ferramentas" Then

            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(0), Bitmap))
            Me.Text = Funções.LoadString("F2976")

            Incluir.Visible = False
            Abrir.Visible = False
            Excluir.Visible = False
            Sep1.Visible = False
            EstadoOT.Visible = False
            Sep2.Visible = False
            EstadoEnc.Visible = False
            Sep3.Visible = False
            StockArmazem.Visible = False
            Fornecedores.Visible = False
            Estatisticas.Visible = False
            Sep4.Visible = False
            Disponibilidade.Visible = False
            Sep5.Visible = False
            ListaPrincipal.Visible = False
            Sep6.Visible = False
            Artigos.Visible = False
            Sep7.Visible = False
            Conjunto.Visible = False
            Sep9.Visible = False
            Sep1MenuItem.Visible = False
            IncluirMenuItem.Visible = False
            AbrirMenuItem.Visible = False
            ExcluirMenuItem.Visible = False
            Sep2MenuItem.Visible = False
            EstadoOTMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            EstadoEncMenuItem.Visible = False
            StockArmazemMenuItem.Visible = False
            FornecedoresMenuItem.Visible = False
            EstatisticasMenuItem.Visible = False
            Sep5MenuItem.Visible = False
            DisponibilidadeMenuItem.Visible = False
            Sep6MenuItem.Visible = False
            ListaPrincipalMenuItem.Visible = False
            Sep7MenuItem.Visible = False
            ConjuntoMenuItem.Visible = False
            Sep8MenuItem.Visible = False

            TB1.Visible = False
            TVParam.Location = New Point(5, 5)
            TVParam.Size = New Size(TVParam.Width, TVParam.Height + 40)

            ' A user whose NroSistemas is 0 gets the overload without the user; otherwise the
            ' Principal.Utilizador object is passed as well.
            If Principal.Utilizador.NroSistemas = 0 Then
                Funções.CarregarSistemas(TVParam, False)
            Else
                Funções.CarregarSistemas(TVParam, Principal.Utilizador, False)
            End If

            ' Sort and the expansion of Nodes(0) run after CarregarSistemas. This block does not
            ' clear or add nodes itself, so the tree has to hold a root by then, or Nodes(0)
            ' throws.
            TVParam.Sort()
            TVParam.Nodes(0).Expand()
            Sep2TVMenuItem.Visible = False
            VaiParaTVMenuItem.Visible = False

            ' In the rebuild, Objecto gets its own caption and is disabled together with
            ' CodObjecto. SC1 docking is not changed in this mode.
            If LVParam.Tag <> "Ferramentas" Then
                Filtro = False
                ProcurarPor.ForeColor = Color.Gray
                ProcurarPor.Text = Funções.LoadString("F0363")
                Limpar.Enabled = False
                LimparMenuItem.Enabled = False
                Objecto.Enabled = False
                Objecto.Text = Funções.LoadString("F0122")
                CodObjecto.Enabled = False

                SC2.IsSplitterFixed = True
                SC2.Panel2Collapsed = True

                With LVParam
                    .Tag = "Ferramentas"
                    .Clear()
                    .Alignment = System.Windows.Forms.ListViewAlignment.Left
                    .SmallImageList = ImageList7
                    .StateImageList = Nothing
                    .LargeImageList = Nothing
                    .Alignment = ListViewAlignment.SnapToGrid
                    .View = View.Details
                    ' Four columns, with the initial sort ascending on column 0.
                    .Columns.Add(Funções.LoadString("F4212"), 75, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0137"), 200, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0426"), 100, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0105"), 100, HorizontalAlignment.Left)
                    CSParam.SortColumn = 0
                    CSParam.Data = False
                    CSParam.Numeric = False
                    CSParam.Order = Windows.Forms.SortOrder.Ascending
                    .ListViewItemSorter = CSParam
                    .Sort()
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                End With
                Funções.RedimListView(LVParam)
            Else
                If ProcurarPor.ForeColor = Color.Gray Then ProcurarPor.Text = Funções.LoadString("F0363")
                ' Objecto's caption is reloaded on this path too, because the shared caption block
                ' at the start overwrote it.
                Objecto.Text = Funções.LoadString("F0122")
                With LVParam
                    .Columns(0).Text = Funções.LoadString("F4212")
                    .Columns(1).Text = Funções.LoadString("F0137")
                    .Columns(2).Text = Funções.LoadString("F0426")
                    .Columns(3).Text = Funções.LoadString("F0105")
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                End With
            End If

            ' MultiSelect is forced off after either branch, so this mode allows only one tool to
            ' be selected.
            LVParam.MultiSelect = False

            ' CarregarFerramentas runs unconditionally with an empty first argument and False.
            ' This differs from the modes that keep their list when LVParam.Tag already matches.
            CarregarFerramentas("", False)

        End If

        ' Work-type picker tied to one object. CodObjecto is shown read-only, and the list is
        ' reloaded only when the object changes.
        If Me.Tag = "FMP" Then

            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(30), Bitmap))
            Me.Text = Funções.LoadString("F0425")

            Incluir.Visible = False
            Abrir.Visible = False
            Excluir.Visible = False
            Sep1.Visible = False
            EstadoOT.Visible = False
            Sep2.Visible = False
            EstadoEnc.Visible = False
            Sep3.Visible = False
            StockArmazem.Visible = False
            Fornecedores.Visible = False
            Estatisticas.Visible = False
            Sep4.Visible = False
            Disponibilidade.Visible = False
            Sep5.Visible = False
            ListaPrincipal.Visible = False
            Sep6.Visible = False
            Artigos.Visible = False
            Sep7.Visible = False
            Conjunto.Visible = False
            Sep9.Visible = False
            IncluirMenuItem.Visible = False
            AbrirMenuItem.Visible = False
            ExcluirMenuItem.Visible = False
            Sep2MenuItem.Visible = False
            EstadoOTMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            EstadoEncMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            StockArmazemMenuItem.Visible = False
            FornecedoresMenuItem.Visible = False
            EstatisticasMenuItem.Visible = False
            Sep5MenuItem.Visible = False
            DisponibilidadeMenuItem.Visible = False
            Sep6MenuItem.Visible = False
            ListaPrincipalMenuItem.Visible = False
            Sep7MenuItem.Visible = False
            ConjuntoMenuItem.Visible = False
            Sep8MenuItem.Visible = False
            TB1.Visible = False
            TVParam.Location = New Point(5, 5)
            TVParam.Size = New Size(TVParam.Width, TVParam.Height + 40)

            With TVParam
                .Nodes.Clear()
                .Nodes.Add(Funções.CarregarTiposTrabalho())
                .Sort()
                .Nodes(0).Expand()
            End With
            Sep2TVMenuItem.Visible = False
            VaiParaTVMenuItem.Visible = False

            If LVParam.Tag <> "FMP" Then
                Filtro = False
                ProcurarPor.ForeColor = Color.Gray
                ProcurarPor.Text = Funções.LoadString("F0363")
                Limpar.Enabled = False
                LimparMenuItem.Enabled = False
                Objecto.Visible = True
                Objecto.Enabled = False
                CodObjecto.Visible = True
                CodObjecto.ReadOnly = True
                SC2.IsSplitterFixed = True
                SC2.Panel2Collapsed = True
                With LVParam
                    .Tag = "FMP"
                    .Clear()
                    .Alignment = System.Windows.Forms.ListViewAlignment.Left
                    ' No small image list is set, so this list shows no item icons.
                    .SmallImageList = Nothing
                    .StateImageList = Nothing
                    .LargeImageList = Nothing
                    .Alignment = ListViewAlignment.SnapToGrid
                    .View = View.Details
                    ' Four columns, with the initial sort ascending on column 0.
                    .Columns.Add(Funções.LoadString("F0181"), 80, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0137"), 190, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0296"), 75, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F0297"), 130, HorizontalAlignment.Right)
                    CSParam.SortColumn = 0
                    CSParam.Data = False
                    CSParam.Numeric = False
                    CSParam.Order = Windows.Forms.SortOrder.Ascending
                    .ListViewItemSorter = CSParam
                    .Sort()
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                    .MultiSelect = False
                End With
                Funções.RedimListView(LVParam)
            Else
                If ProcurarPor.ForeColor = Color.Gray Then ProcurarPor.Text = Funções.LoadString("F0363")
                With LVParam
                    .Columns(0).Text = Funções.LoadString("F0181")
                    .Columns(1).Text = Funções.LoadString("F0137")
                    .Columns(2).Text = Funções.LoadString("F0296")
                    .Columns(3).Text = Funções.LoadString("F0297")
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                End With
            End If

            ' CodObjecto.Tag is compared with CódigoViatura. Only when they differ is the filter
            ' cleared and CarregarFMP called. The WHERE clause uses CodObjecto.Tag's value, passed
            ' through Funções.FixString and wrapped in single quotes.
            If CodObjecto.Tag <> CódigoViatura Then
                LimparFiltro()
                CarregarFMP("WHERE CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "'")
            End If

            ' Selecting and focusing LVParam puts keyboard input on the list when the form
            ' appears.
            LVParam.Select()
            LVParam.Focus()

        End If

        ' Employee picker shared by two tags. Disponibilidade and its separators are shown only
        ' for FuncionariosOT, and only that tag loads list data here.
        If Me.Tag = "Funcionarios" Or Me.Tag = "FuncionariosOT" Then

            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(29), Bitmap))
            Me.Text = Funções.LoadString("F0239")

            Incluir.Visible = False
            Abrir.Visible = False
            Excluir.Visible = False
            Sep1.Visible = False
            EstadoOT.Visible = False
            Sep2.Visible = False
            EstadoEnc.Visible = False
            Sep3.Visible = False
            StockArmazem.Visible = False
            Fornecedores.Visible = False
            Estatisticas.Visible = False
            Sep4.Visible = False
            ' Inside this block, Me.Tag <> "Funcionarios" is True only for FuncionariosOT, so
            ' these lines show availability just for that tag.
            Disponibilidade.Visible = Me.Tag <> "Funcionarios"
            Sep5.Visible = Me.Tag <> "Funcionarios"
            ListaPrincipal.Visible = False
            Sep6.Visible = False
            Artigos.Visible = False
            Sep7.Visible = False
            Conjunto.Visible = False
            Sep9.Visible = False
            IncluirMenuItem.Visible = False
            AbrirMenuItem.Visible = False
            ExcluirMenuItem.Visible = False
            Sep2MenuItem.Visible = False
            EstadoOTMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            EstadoEncMenuItem.Visible = False
            Sep4MenuItem.Visible = False
            StockArmazemMenuItem.Visible = False
            FornecedoresMenuItem.Visible = False
            EstatisticasMenuItem.Visible = False
            Sep5MenuItem.Visible = False
            DisponibilidadeMenuItem.Visible = Me.Tag <> "Funcionarios"
            Sep6MenuItem.Visible = Me.Tag <> "Funcionarios"
            ListaPrincipalMenuItem.Visible = False
            Sep7MenuItem.Visible = False
            ConjuntoMenuItem.Visible = False
            Sep8MenuItem.Visible = False
            TB1.Visible = False
            TVParam.Location = New Point(5, 5)
            TVParam.Size = New Size(TVParam.Width, TVParam.Height + 40)

            With TVParam
                .Nodes.Clear()
                .Nodes.Add(Funções.CarregarOrganizaçãoPessoal())
                .Sort()
                .Nodes(0).Expand()
            End With
            Sep2TVMenuItem.Visible = False
            VaiParaTVMenuItem.Visible = False

            ' LVParam.Tag is compared with Me.Tag rather than a literal. A switch between
            ' Funcionarios and FuncionariosOT therefore rebuilds the list, even though both use
            ' the same three columns.
            If LVParam.Tag <> Me.Tag Then
                Filtro = False
                ProcurarPor.ForeColor = Color.Gray
                ProcurarPor.Text = Funções.LoadString("F0363")
                Limpar.Enabled = False
                LimparMenuItem.Enabled = False
                Objecto.Visible = False
                CodObjecto.Visible = False
                SC1.Dock = DockStyle.Fill
                SC2.IsSplitterFixed = True
                SC2.Panel2Collapsed = True
                With LVParam
                    ' The list takes the form's Tag, so the next opening with either employee tag
                    ' compares correctly.
                    .Tag = Me.Tag
                    .Clear()
                    .Alignment = System.Windows.Forms.ListViewAlignment.Left
                    .SmallImageList = ImageList
                    .StateImageList = Nothing
                    .LargeImageList = Nothing
                    .Alignment = ListViewAlignment.SnapToGrid
                    .View = View.Details
                    .Columns.Add(Funções.LoadString("F0181"), 80, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0298"), 200, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0105"), 200, HorizontalAlignment.Left)
                    ' The initial sort is ascending on column 1.
                    CSParam.SortColumn = 1
                    CSParam.Data = False
                    CSParam.Numeric = False
                    CSParam.Order = Windows.Forms.SortOrder.Ascending
                    .ListViewItemSorter = CSParam
                    .Sort()
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                    .MultiSelect = False
                End With
                Funções.RedimListView(LVParam)
            Else
                If ProcurarPor.ForeColor = Color.Gray Then ProcurarPor.Text = Funções.LoadString("F0363")
                With LVParam
                    .Columns(0).Text = Funções.LoadString("F0181")
                    .Columns(1).Text = Funções.LoadString("F0298")
                    .Columns(2).Text = Funções.LoadString("F0105")
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                End With
            End If

            ' MultiFuncionarios controls multi-selection for both tags and overrides the False set
            ' during a rebuild.
            LVParam.MultiSelect = MultiFuncionarios

            ' Only FuncionariosOT loads items here, filtered by CondFuncionario; for Funcionarios
            ' this block makes no load call.
            If Me.Tag = "FuncionariosOT" Then CarregarFuncionariosOT(CondFuncionario)

        End If

        ' Article picker for the NormaMateriais view. Incluir, Abrir, Excluir, StockArmazem and
        ' Fornecedores stay visible, while the OT and order state commands, Estatisticas and
        ' Disponibilidade are hidden.
        If Me.Tag = "NormaMateriais" Then

            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(2), Bitmap))
            Me.Text = Funções.LoadString("F0232") & " - " & Funções.LoadString("F1949") & " - " & Artigos.Text

            EstadoOT.Visible = False
            Sep2.Visible = False
            EstadoEnc.Visible = False
            Sep3.Visible = False
            Estatisticas.Visible = False
            Disponibilidade.Visible = False
            Sep5.Visible = False
            ListaPrincipal.Text = Funções.LoadString("F1086")
            EstadoOTMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            EstadoEncMenuItem.Visible = False
            Sep4MenuItem.Visible = False
            EstatisticasMenuItem.Visible = False
            DisponibilidadeMenuItem.Visible = False
            Sep6MenuItem.Visible = False
            ListaPrincipalMenuItem.Text = Funções.LoadString("F1086")

            ' Here the object scope depends on CodObjecto.Tag being non-empty, not on
            ' CódigoObjecto as in ArtigosArmazem. The fallback to all articles is otherwise the
            ' same, using the NormaMateriais title.
            If Not String.IsNullOrEmpty(CodObjecto.Tag) Then
                ArtigosObjecto.Enabled = True
            Else
                ArtigosObjecto.Enabled = False
                If ArtigosObjecto.Checked = True Then
                    ArtigosTodos.Checked = True
                    ArtigosObjecto.Checked = False
                    ArtigosOT.Checked = False
                    Artigos.Text = ArtigosTodos.Text
                    Me.Text = Funções.LoadString("F0232") & " - " & Funções.LoadString("F1949") & " - " & Artigos.Text
                    ListaPrincipal.Enabled = True
                    Conjunto.Enabled = True
                    ListaPrincipalMenuItem.Enabled = True
                    ConjuntoMenuItem.Enabled = True
                    LimparFiltro()
                End If
            End If

            If CodigoOT <> "" Then
                ArtigosOT.Enabled = True
            Else
                ArtigosOT.Enabled = False
                If ArtigosOT.Checked = True Then
                    ArtigosTodos.Checked = True
                    ArtigosObjecto.Checked = False
                    ArtigosOT.Checked = False
                    Artigos.Text = ArtigosTodos.Text
                    Me.Text = Funções.LoadString("F0232") & " - " & Funções.LoadString("F1949") & " - " & Artigos.Text
                    ListaPrincipal.Enabled = True
                    Conjunto.Enabled = True
                    ListaPrincipalMenuItem.Enabled = True
                    ConjuntoMenuItem.Enabled = True
                    LimparFiltro()
                End If
            End If

            ' As in ArtigosArmazem, the tree is rebuilt on every load, after the scope options are
            ' settled.
            CarregarTreeViewArtigos()
            Sep2TVMenuItem.Visible = False
            VaiParaTVMenuItem.Visible = False

            ' The rebuild hides the object box, docks SC1 to fill and leaves the list layout to
            ' CarregarListViewArtigos. LVSubstitutos is not touched in this mode.
            If LVParam.Tag <> "NormaMateriais" Then
                Filtro = False
                ProcurarPor.ForeColor = Color.Gray
                ProcurarPor.Text = Funções.LoadString("F0363")
                Limpar.Enabled = False
                LimparMenuItem.Enabled = False
                Objecto.Visible = False
                CodObjecto.Visible = False
                SC1.Dock = DockStyle.Fill
                SC2.IsSplitterFixed = True
                SC2.Panel2Collapsed = True
                CarregarListViewArtigos()
            Else
                If ProcurarPor.ForeColor = Color.Gray Then ProcurarPor.Text = Funções.LoadString("F0363")
                With LVParam
                    ' The relabel layouts here have six or four columns and no currency suffix. As
                    ' above, the indices must match the columns present for the current
                    ' ModoVisualizacaoArtigosTV.
                    If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                        .Columns(0).Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
                        .Columns(1).Text = Funções.LoadString("F0181")
                        .Columns(2).Text = Funções.LoadString("F0137")
                        .Columns(3).Text = Funções.LoadString("F1639")
                        .Columns(4).Text = Funções.LoadString("F0166")
                        .Columns(5).Text = Funções.LoadString("F0200")
                    ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                        .Columns(0).Text = Funções.LoadString("F0181")
                        .Columns(1).Text = Funções.LoadString("F0137")
                        .Columns(2).Text = Funções.LoadString("F0166")
                        .Columns(3).Text = Funções.LoadString("F0200")
                    End If
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                End With
            End If

            LVParam.MultiSelect = MultiArtigos

        End If

        ' Object picker. TB1 stays visible and TVParam keeps its position, unlike the document,
        ' order and work-type modes.
        If Me.Tag = "Objectos" Then

            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(0), Bitmap))
            Me.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196"))

            Incluir.Visible = False
            Abrir.Visible = False
            Excluir.Visible = False
            Sep1.Visible = False
            EstadoOT.Visible = False
            Sep2.Visible = False
            EstadoEnc.Visible = False
            Sep3.Visible = False
            StockArmazem.Visible = False
            Fornecedores.Visible = False
            Estatisticas.Visible = False
            Sep4.Visible = False
            Disponibilidade.Visible = False
            Sep5.Visible = False
            ' ListaPrincipal and its menu twin use a product-dependent key, as do the first and
            ' third list column captions below.
            ListaPrincipal.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1522", "F1084"))
            ListaPrincipalMenuItem.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1522", "F1084"))
            Artigos.Visible = False
            Sep7.Visible = False
            Sep1MenuItem.Visible = False
            IncluirMenuItem.Visible = False
            AbrirMenuItem.Visible = False
            ExcluirMenuItem.Visible = False
            Sep2MenuItem.Visible = False
            EstadoOTMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            EstadoEncMenuItem.Visible = False
            StockArmazemMenuItem.Visible = False
            FornecedoresMenuItem.Visible = False
            EstatisticasMenuItem.Visible = False
            Sep5MenuItem.Visible = False
            DisponibilidadeMenuItem.Visible = False
            Sep6MenuItem.Visible = False

            ' Entity restrictions on the user disable one context entry. TipoEntidade "I" with a
            ' non-zero NroEntidades disables CMTVParqueClientes; "E" with a non-zero count
            ' disables CMTVParqueCenCusto. Any other type, or a count of 0, leaves both as they
            ' are, and neither is re-enabled here.
            If Principal.Utilizador.TipoEntidade = "I" And Principal.Utilizador.NroEntidades <> 0 Then
                CMTVParqueClientes.Enabled = False
            ElseIf Principal.Utilizador.TipoEntidade = "E" And Principal.Utilizador.NroEntidades <> 0 Then
                CMTVParqueCenCusto.Enabled = False
            End If

            ' The object tree is loaded after those Enabled states are set.
            CarregarTreeViewObjectos()
            Sep2TVMenuItem.Visible = False
            VaiParaTVMenuItem.Visible = False

            ' The rebuild creates four columns sorted ascending on column 0. MultiSelect is not
            ' set in this branch; MultiObjectos decides it after either path.
            If LVParam.Tag <> "Objectos" Then
                Filtro = False
                ProcurarPor.ForeColor = Color.Gray
                ProcurarPor.Text = Funções.LoadString("F0363")
                Limpar.Enabled = False
                LimparMenuItem.Enabled = False
                Objecto.Visible = False
                CodObjecto.Visible = False
                SC1.Dock = DockStyle.Fill
                SC2.IsSplitterFixed = True
                SC2.Panel2Collapsed = True
                With LVParam
                    .Tag = "Objectos"
                    .Clear()
                    .Alignment = System.Windows.Forms.ListViewAlignment.Left
                    .SmallImageList = ImageList7
                    .StateImageList = Nothing
                    .LargeImageList = Nothing
                    .Alignment = ListViewAlignment.SnapToGrid
                    .View = View.Details
                    .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 75, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0137"), 200, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0426")), 75, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0105"), 100, HorizontalAlignment.Left)
                    CSParam.SortColumn = 0
                    CSParam.Data = False
                    CSParam.Numeric = False
                    CSParam.Order = Windows.Forms.SortOrder.Ascending
                    .ListViewItemSorter = CSParam
                    .Sort()
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                End With
                Funções.RedimListView(LVParam)
            Else
                If ProcurarPor.ForeColor = Color.Gray Then ProcurarPor.Text = Funções.LoadString("F0363")
                With LVParam
                    .Columns(0).Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
                    .Columns(1).Text = Funções.LoadString("F0137")
                    .Columns(2).Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0426"))
                    .Columns(3).Text = Funções.LoadString("F0105")
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                End With
            End If

            LVParam.MultiSelect = MultiObjectos

        End If

        ' Work-order picker. Programada is checked on every load for the toolbar and the menu
        ' alike, while the other state options keep their previous Checked value.
        If Me.Tag = "OT" Then

            ' OTParam is loaded from Propriedades first, because its EstadoExecutar and
            ' EstadoAprovar flags decide just below whether the Executada and Aprovada options
            ' appear.
            OTParam = Propriedades.OTParam

            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(1), Bitmap))
            Me.Text = Funções.LoadString("F0050")

            Incluir.Visible = False
            Abrir.Visible = False
            Excluir.Visible = False
            Sep1.Visible = False
            EstadoOTProgramada.Checked = True
            EstadoOTProgramadaMenuItem.Checked = True
            EstadoOTExecutada.Visible = OTParam.EstadoExecutar
            EstadoOTExecutadaMenuItem.Visible = OTParam.EstadoExecutar
            EstadoOTAprovada.Visible = OTParam.EstadoAprovar
            EstadoOTAprovadaMenuItem.Visible = OTParam.EstadoAprovar
            EstadoEnc.Visible = False
            Sep3.Visible = False
            StockArmazem.Visible = False
            Fornecedores.Visible = False
            Estatisticas.Visible = False
            Sep4.Visible = False
            Disponibilidade.Visible = False
            Sep5.Visible = False
            ListaPrincipal.Text = Funções.LoadString("F1741")
            ListaPrincipalMenuItem.Text = Funções.LoadString("F1741")
            Artigos.Visible = False
            Sep7.Visible = False
            IncluirMenuItem.Visible = False
            AbrirMenuItem.Visible = False
            ExcluirMenuItem.Visible = False
            Sep2MenuItem.Visible = False
            EstadoEncMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            StockArmazemMenuItem.Visible = False
            FornecedoresMenuItem.Visible = False
            EstatisticasMenuItem.Visible = False
            Sep5MenuItem.Visible = False
            DisponibilidadeMenuItem.Visible = False
            Sep6MenuItem.Visible = False
            TB1.Visible = False
            TVParam.Location = New Point(5, 5)
            TVParam.Size = New Size(TVParam.Width, TVParam.Height + 40)

            With TVParam
                .Nodes.Clear()
                ' Same work-type tree as FMP and OTProjecto, rebuilt from
                ' Funções.CarregarTiposTrabalho on each load.
                .Nodes.Add(Funções.CarregarTiposTrabalho())
                .Sort()
                .Nodes(0).Expand()
            End With
            Sep2TVMenuItem.Visible = False
            VaiParaTVMenuItem.Visible = False

            If LVParam.Tag <> "OT" Then
                Filtro = False
                ProcurarPor.ForeColor = Color.Gray
                ProcurarPor.Text = Funções.LoadString("F0363")
                Limpar.Enabled = False
                LimparMenuItem.Enabled = False
                Objecto.Visible = False
                CodObjecto.Visible = False
                SC1.Dock = DockStyle.Fill
                SC2.IsSplitterFixed = True
                SC2.Panel2Collapsed = True
                With LVParam
                    .Tag = "OT"
                    .Clear()
                    .Alignment = System.Windows.Forms.ListViewAlignment.Left
                    .SmallImageList = ImageList7
                    .StateImageList = Nothing
                    .LargeImageList = Nothing
                    .Alignment = ListViewAlignment.SnapToGrid
                    .View = View.Details
                    .Columns.Add(Funções.LoadString("F0050"), 80, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0137"), 100, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0105"), 100, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0095"), 70, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0417"), 80, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0123"), 80, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0124"), 80, HorizontalAlignment.Left)
                    ' The initial sort is ascending on column 4 with Data set to True.
                    CSParam.SortColumn = 4
                    CSParam.Data = True
                    CSParam.Numeric = False
                    CSParam.Order = Windows.Forms.SortOrder.Ascending
                    .ListViewItemSorter = CSParam
                    .Sort()
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                    .MultiSelect = False
                End With
                Funções.RedimListView(LVParam)
            Else
                If ProcurarPor.ForeColor = Color.Gray Then ProcurarPor.Text = Funções.LoadString("F0363")
                With LVParam
                    .Columns(0).Text = Funções.LoadString("F0050")
                    .Columns(1).Text = Funções.LoadString("F0137")
                    .Columns(2).Text = Funções.LoadString("F0105")
                    .Columns(3).Text = Funções.LoadString("F0095")
                    .Columns(4).Text = Funções.LoadString("F0417")
                    .Columns(5).Text = Funções.LoadString("F0123")
                    .Columns(6).Text = Funções.LoadString("F0124")
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                End With
            End If

            ' MultiOTS decides multi-selection after either branch.
            LVParam.MultiSelect = MultiOTS

        End If

        ' Work-order picker for a project. Programada is checked and the EmCurso, Terminada and
        ' NaoRealizada options are disabled; Executada and Aprovada are not touched in this block.
        If Me.Tag = "OTProjecto" Then

            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(1), Bitmap))
            Me.Text = Funções.LoadString("F0050")

            Incluir.Visible = False
            Abrir.Visible = False
            Excluir.Visible = False
            Sep1.Visible = False
            EstadoOTProgramada.Checked = True
            EstadoOTProgramadaMenuItem.Checked = True
            EstadoOTEmCurso.Enabled = False
            EstadoOTEmCursoMenuItem.Enabled = False
            EstadoOTTerminada.Enabled = False
            EstadoOTTerminadaMenuItem.Enabled = False
            EstadoOTNaoRealizada.Enabled = False
            EstadoOTNaoRealizadaMenuItem.Enabled = False
            EstadoEnc.Visible = False
            Sep3.Visible = False
            StockArmazem.Visible = False
            Fornecedores.Visible = False
            Estatisticas.Visible = False
            Sep4.Visible = False
            Disponibilidade.Visible = False
            Sep5.Visible = False
            ListaPrincipal.Visible = False
            Sep6.Visible = False
            Artigos.Visible = False
            Sep7.Visible = False
            Conjunto.Visible = False
            Sep9.Visible = False
            IncluirMenuItem.Visible = False
            AbrirMenuItem.Visible = False
            ExcluirMenuItem.Visible = False
            Sep2MenuItem.Visible = False
            EstadoEncMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            StockArmazemMenuItem.Visible = False
            FornecedoresMenuItem.Visible = False
            EstatisticasMenuItem.Visible = False
            Sep5MenuItem.Visible = False
            DisponibilidadeMenuItem.Visible = False
            Sep6MenuItem.Visible = False
            ListaPrincipalMenuItem.Visible = False
            Sep7MenuItem.Visible = False
            ConjuntoMenuItem.Visible = False
            Sep8MenuItem.Visible = False
            TB1.Visible = False
            TVParam.Location = New Point(5, 5)
            TVParam.Size = New Size(TVParam.Width, TVParam.Height + 40)

            With TVParam
                .Nodes.Clear()
                .Nodes.Add(Funções.CarregarTiposTrabalho())
                .Sort()
                .Nodes(0).Expand()
                ' When InfoProjecto names a work type, the two levels under the root are searched
                ' for a node whose Tag equals it, and a match is selected and scrolled into view.
                ' The loops do not stop at a match, so if several nodes carry that tag the last
                ' one visited stays selected. An empty CodTipTrabalho skips the search.
                If InfoProjecto.CodTipTrabalho <> "" Then
                    For Each TrabalhoNode As TreeNode In .Nodes(0).Nodes
                        For Each FamiliaNode As TreeNode In TrabalhoNode.Nodes
                            If FamiliaNode.Tag = InfoProjecto.CodTipTrabalho Then
                                .SelectedNode = FamiliaNode
                                .SelectedNode.EnsureVisible()
                            End If
                        Next
                    Next
                End If
            End With
            Sep2TVMenuItem.Visible = False
            VaiParaTVMenuItem.Visible = False

            ' This mode checks and sets its own list tag, so moving between it and the OT mode
            ' rebuilds the columns.
            If LVParam.Tag <> "OTProjecto" Then
                Filtro = False
                ProcurarPor.ForeColor = Color.Gray
                ProcurarPor.Text = Funções.LoadString("F0363")
                Limpar.Enabled = False
                LimparMenuItem.Enabled = False
                Objecto.Visible = False
                CodObjecto.Visible = False
                SC1.Dock = DockStyle.Fill
                SC2.IsSplitterFixed = True
                SC2.Panel2Collapsed = True
                With LVParam
                    .Tag = "OTProjecto"
                    .Clear()
                    .Alignment = System.Windows.Forms.ListViewAlignment.Left
                    .SmallImageList = ImageList7
                    .StateImageList = Nothing
                    .LargeImageList = Nothing
                    .Alignment = ListViewAlignment.SnapToGrid
                    .View = View.Details
                    ' Six columns; the third is captioned by product, as elsewhere.
                    .Columns.Add(Funções.LoadString("F0050"), 80, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0137"), 120, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 120, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0296"), 90, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F0297"), 90, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F0417"), 90, HorizontalAlignment.Left)
                    ' The initial sort is ascending on column 5 with Data set to True.
                    CSParam.SortColumn = 5
                    CSParam.Data = True
                    CSParam.Numeric = False
                    CSParam.Order = Windows.Forms.SortOrder.Ascending
                    .ListViewItemSorter = CSParam
                    .Sort()
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                    ' This mode turns multi-selection on, and nothing later in the method
                    ' overrides it.
                    .MultiSelect = True
                End With
                Funções.RedimListView(LVParam)
            Else
                If ProcurarPor.ForeColor = Color.Gray Then ProcurarPor.Text = Funções.LoadString("F0363")
                With LVParam
                    .Columns(0).Text = Funções.LoadString("F0050")
                    .Columns(1).Text = Funções.LoadString("F0137")
                    .Columns(2).Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
                    .Columns(3).Text = Funções.LoadString("F0296")
                    .Columns(4).Text = Funções.LoadString("F0297")
                    .Columns(5).Text = Funções.LoadString("F0417")
                    .SetSortIcon(CSParam.SortColumn, CSParam.Order)
                End With
            End If

            ' CarregarDadosOTProjecto runs only when the selected node is at Level 2. A
            ' FamiliaNode found by the search above sits under the root (level 0) and a
            ' TrabalhoNode (level 1), so a matched project type loads its orders at once. With no
            ' selection, nothing loads.
            If TVParam.SelectedNode IsNot Nothing Then
                If TVParam.SelectedNode.Level = 2 Then CarregarDadosOTProjecto()
            End If

        End If

        ' Restores the cursor set at the start; every mode block falls through to here.
        Me.Cursor = Cursors.Default

    End Sub

End Class
