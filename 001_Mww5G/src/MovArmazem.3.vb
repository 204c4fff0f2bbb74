' Sets up the stock-movements window when it loads, driven by the string in the form's Tag. First,
' shared state is set for every mode: the sort target ListView, the record-limit fields NRegistos,
' CondRegistos and CondImprimir, Idioma, and the captions of every toolbar button and its matching
' menu item. Then one of six independent If blocks reshapes the window: Devolucoes,
' EntradasArmazem, Inventarios, SaidasArmazemAbastecimento, SaidasArmazemArtigo or
' TransferenciasArmazem. Each block sets the icon and title, and hides or renames commands. Where
' the block does so, it also fills the ProcurarEm search list, builds the LVMovimentos columns,
' attaches the CSListagem sorter, sets the OrdemImprimir report order and presets filter controls.
' Only after all of that does it call its own Carregar loader. Escape closes the window with OK,
' and resizing hands LVMovimentos to Funções.RedimListView.
Imports ObsaRen

Partial Public Class MovArmazem
    Inherits System.Windows.Forms.Form

#Region "Variáveis de Instância Privada"
    ' Acessos ao Listing

    ' Funções genéricas
    ' Outras variáveis
#End Region

#Region "Variáveis de Instância Pública"

    ' Opções de acesso aos ficheiros
#End Region

#Region "1. TRATAMENTO DE EVENTOS DO MENU DE MANUTENÇÃO"
    ''' <summary>
    ''' Escape sets DialogResult to OK, which closes a window shown as a dialog. No other key is
    ''' handled here.
    ''' </summary>
    Private Sub MovArmazem_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Shared setup runs first, then at most one mode block, because Tag holds a single value. If
    ''' Tag matches none of the six strings, no block runs and no loader is called, so the list
    ''' stays empty with only the generic captions.
    ''' </summary>
    Private Sub MovArmazem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Variável de Janela
        ListView = LVMovimentos

        ' Start with no filter, so the two clear-filter commands are disabled until something
        ' enables them.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        ' The toolbar option and the menu option are checked together, and NRegistos is set to
        ' match, so the visible choice and the row limit agree from the start.
        Reg10.Checked = True
        Reg10MenuItem.Checked = True
        ' The trailing space is kept so the text can be placed directly in front of whatever
        ' follows it without the words running together.
        NRegistos = "TOP 10 "
        CondRegistos = ""
        CondImprimir = ""
        Idioma = Propriedades.Idioma
        ' Each toolbar button and its menu counterpart get the same resource key, so the two
        ' always show identical text. Change both lines together.
        With Funções
            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
            Imprimir.Text = .LoadString("F0074")
            Consolidar.Text = .LoadString("F1986")
            Devolver.Text = .LoadString("F2129")
            Registos.Text = .LoadString("F0198")
            Reg10.Text = .LoadString("F0786")
            RegMes.Text = .LoadString("F0787")
            RegAno.Text = .LoadString("F0788")
            RegTodos.Text = .LoadString("F0660")
            LBEm.Text = .LoadString("F0362") + ":"
            Executar.Text = .LoadString("F0003")
            Conjunto.Text = .LoadString("F0190")
            LimparFiltro.Text = .LoadString("F0002")
            LBArmazem.Text = .LoadString("F1943")
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ImprimirMenuItem.Text = .LoadString("F0074")
            ConsolidarMenuItem.Text = .LoadString("F1986")
            DevolverMenuItem.Text = .LoadString("F2129")
            RegistosMenuItem.Text = .LoadString("F0198")
            Reg10MenuItem.Text = .LoadString("F0786")
            RegMesMenuItem.Text = .LoadString("F0787")
            RegAnoMenuItem.Text = .LoadString("F0788")
            RegTodosMenuItem.Text = .LoadString("F0660")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparFiltroMenuItem.Text = .LoadString("F0002")
        End With
        ' Procurar
        ProcurarPor.ForeColor = Color.Gray
        ' The search box starts with grey prompt text rather than an empty field.
        ProcurarPor.Text = Funções.LoadString("F0363")

#Region "Devoluções"
        ' Devoluções
        If Me.Tag = "Devolucoes" Then
            ' The ImageList index picks the window icon per mode: 8 for returns, 2 for entries, 5
            ' for inventories, 3 for both exit modes and 4 for transfers.
            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(8), Bitmap))
            Text = Funções.LoadString("F4346")
            ' ToolBar
            Me.Incluir.Visible = False
            ' This mode is read-only for documents: creation, opening, deletion, consolidation and
            ' return commands are hidden on both the toolbar and the menu, along with their
            ' separators.
            Me.Abrir.Visible = False
            Me.Excluir.Visible = False
            Me.Sep1.Visible = False
            Me.Consolidar.Visible = False
            Me.Devolver.Visible = False
            Me.Sep3.Visible = False
            ' MenuItem
            Me.IncluirMenuItem.Visible = False
            Me.AbrirMenuItem.Visible = False
            Me.ExcluirMenuItem.Visible = False
            Me.Sep1MenuItem.Visible = False
            Me.ConsolidarMenuItem.Visible = False
            Me.DevolverMenuItem.Visible = False
            Me.Sep3MenuItem.Visible = False
            ' Entradas
            Me.Entradas.Size = New Size(StringWidth(Funções.LoadString("F2139")) + 20, 26)
            Me.Entradas.Text = Funções.LoadString("F2139")
            Me.EntradasArtigos.Location = New Point(12 + Entradas.Width, 78)
            Me.EntradasArtigos.Size = New Size(StringWidth(Funções.LoadString("F2140")) + 20, 26)
            Me.EntradasArtigos.Text = Funções.LoadString("F2140")
            ' A ModoVerDevolucoes value of 0 selects "Fornecedores". Any other value, not only 1,
            ' selects "Armazem".
            Me.ModuloDevolucoes = If(Propriedades.ModoVerDevolucoes = 0, "Fornecedores", "Armazem")
            CarregarListViewDevolucoes()
        End If
#End Region

#Region "Entrada para armazem"
        ' Entrada no armazém
        If Me.Tag = "EntradasArmazem" Then
            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(2), Bitmap))
            Text = Funções.LoadString("F1971")
            ' ToolBar 
            Me.Devolver.Text = Funções.LoadString("F2116") 'Desconsolidar
            ' MenuItem
            Me.DevolverMenuItem.Text = Funções.LoadString("F2116") 'Desconsolidar
            ' Condição de Consolidação
            Me.FConjuntoEntrada.NConsolidada.Checked = True
            Me.FConjuntoEntradaArtigo.NConsolidada.Checked = True
            ' Entradas
            Me.Entradas.Size = New Size(StringWidth(Funções.LoadString("F3858")) + 20, 26)
            Me.Entradas.Text = Funções.LoadString("F3858")
            Me.EntradasArtigos.Location = New Point(12 + Entradas.Width, 78)
            Me.EntradasArtigos.Size = New Size(StringWidth(Funções.LoadString("F3859")) + 20, 26)
            Me.EntradasArtigos.Text = Funções.LoadString("F3859")
            ' A ModoVerEntradas value of 0 selects the per-document view. Any other value selects
            ' the per-article view.
            Me.ModuloEntradas = If(Propriedades.ModoVerEntradas = 0, "Entradas", "EntradasArtigos")
            ' The relabelled command is shown only in the per-article view, so it is hidden
            ' whenever ModoVerEntradas is 0.
            Me.Devolver.Visible = Me.ModuloEntradas = "EntradasArtigos"
            Me.DevolverMenuItem.Visible = Me.ModuloEntradas = "EntradasArtigos"
            'LVMovimentos ListView
            CarregarListViewEntradas()
        End If
#End Region

#Region "Inventarios"
        ' Inventários
        If Me.Tag = "Inventarios" Then
            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(5), Bitmap))
            Text = Funções.LoadString("F2040")
            ' ToolBar
            Me.Devolver.Visible = False
            ' MenuItem
            Me.DevolverMenuItem.Visible = False
            ' Procurar
            With ProcurarEm
                ' Only two search fields exist in this mode. SelectedIndex 1 selects the second
                ' one, so the index must stay below the number of items added.
                .Items.Add(Funções.LoadString("F0181"))     ' Local 
                .Items.Add(Funções.LoadString("F0137"))     ' Descrição 
                .SelectedIndex = 1
            End With
            Me.FConjuntoInventario.NConsolidado.Checked = True
            ' Entradas
            Me.Margem.Visible = False
            Me.Entradas.Visible = False
            Me.EntradasArtigos.Visible = False
            ' LVMovimentos ListView
            Me.LVMovimentos.Location = New Point(12, 78)
            ' Unlike the other modes, which size the list from the form height, inventories use a
            ' fixed 758 by 391 size. The four column widths add up to 750, which fits inside that
            ' width.
            Me.LVMovimentos.Size = New Size(758, 391)
            With LVMovimentos
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0104"), 140, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0181"), 140, HorizontalAlignment.Left)         ' Local
                .Columns.Add(Funções.LoadString("F0137"), 320, HorizontalAlignment.Left)         ' Designação
                .Columns.Add(Funções.LoadString("F0996") + " %", 150, HorizontalAlignment.Right)

                ' Every mode sorts descending on the column captioned by key F0104, with Data set
                ' to True. Here that column is index 0. If columns are inserted before it,
                ' SortColumn must move with them.
                CSListagem.Data = True
                CSListagem.Numeric = False
                CSListagem.SortColumn = 0
                CSListagem.Order = SortOrder.Descending

                ' The columns must exist before the sorter is attached and the sort icon is drawn,
                ' because SortColumn indexes into them. The list is still empty here, since
                ' CarregarInventarios only runs afterwards.
                .ListViewItemSorter = CSListagem
                .Sort()
                .Select()
                .SetSortIcon(CSListagem.SortColumn, CSListagem.Order)
            End With
            ' Printed reports are ordered by the same kind of date field, also descending, so the
            ' printout follows the on-screen order.
            With OrdemImprimir
                .Tabela = "Inventario"
                .Campo = "DatInvTar"
                .Ordem = CrystalDecisions.Shared.SortDirection.DescendingOrder
            End With
            CarregarInventarios()
        End If
#End Region

#Region "Abastecimento do Armazem"
        ' Saídas de Armazem
        If Me.Tag = "SaidasArmazemAbastecimento" Then
            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(3), Bitmap))
            Text = Funções.LoadString("F1985") + " - " + Funções.LoadString("F0043")

            ' Entidades
            Me.Excluir.Enabled = False
            Me.Consolidar.Visible = False

            Me.ExcluirMenuItem.Enabled = False
            Me.ConsolidarMenuItem.Visible = False

            ' Procurar
            With ProcurarEm
                .Items.Add(Funções.LoadString("F0069"))  ' Documento
                ' The product code decides the caption key: "AWW" or "AWWE" uses F0115, any other
                ' code uses F0300. The same test picks the matching column header below, so the
                ' search option and the column agree.
                .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")))  ' Planta
                .Items.Add(Funções.LoadString("F0181"))     ' Local 
                .Items.Add(Funções.LoadString("F0137"))     ' Descrição 
                .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))  ' Autorizado 
                .Items.Add(Funções.LoadString("F0105"))     ' Requisitante 
                .Items.Add(Funções.LoadString("F0054"))     ' Inventário 
                ' Index 3 selects the fourth search field added above.
                .SelectedIndex = 3
            End With
            ' Margem
            Me.Margem.Visible = False
            Me.Entradas.Visible = False
            Me.EntradasArtigos.Visible = False
            ' LVMovimentos ListView
            Me.LVMovimentos.Location = New Point(12, 78)
            ' The list keeps its width and takes the form height minus 154. For example, a form
            ' 600 pixels tall gives a list 446 pixels tall.
            Me.LVMovimentos.Size = New Size(Me.LVMovimentos.Width, Me.Height - 154)
            With LVMovimentos
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0069"), 90, HorizontalAlignment.Left)     ' Documento
                .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")), 80, HorizontalAlignment.Left)     ' Planta
                .Columns.Add(Funções.LoadString("F0181"), 70, HorizontalAlignment.Left)     ' Local
                .Columns.Add(Funções.LoadString("F0137"), 120, HorizontalAlignment.Left)     ' Designação
                .Columns.Add(Funções.LoadString("F0104"), 120, HorizontalAlignment.Left)     ' CompSped
                ' The F0166 columns that follow the code and reference columns are narrow, 35
                ' pixels wide, and left aligned. There are 13 columns in total, with F0104 at
                ' index 4.
                .Columns.Add(Funções.LoadString("F0112"), 70, HorizontalAlignment.Right)     ' ArtCod
                .Columns.Add(Funções.LoadString("F0166"), 35, HorizontalAlignment.Left)     ' -
                .Columns.Add(Funções.LoadString("F0117"), 50, HorizontalAlignment.Right)     ' ArtRef 
                .Columns.Add(Funções.LoadString("F0166"), 35, HorizontalAlignment.Left)     ' -
                .Columns.Add(Funções.LoadString("F0128"), 70, HorizontalAlignment.Right)     ' Quantidade 
                .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 70, HorizontalAlignment.Left) ' Autorizado 
                .Columns.Add(Funções.LoadString("F0105"), 70, HorizontalAlignment.Left) ' Requisitante
                .Columns.Add(Funções.LoadString("F0054"), 70, HorizontalAlignment.Left) ' Inventário
                ' Index 4 is the F0104 column: Documento, planta, Local, Designação, then F0104.
                CSListagem.SortColumn = 4
                CSListagem.Data = True
                CSListagem.Numeric = False
                CSListagem.Order = SortOrder.Descending
                .ListViewItemSorter = CSListagem
                .Sort()
                .Select()
                .SetSortIcon(CSListagem.SortColumn, CSListagem.Order)
            End With
            ' The report sorts on the Cadap table's DatAptReg field, descending. The article exit
            ' mode uses the same setting.
            With OrdemImprimir
                .Tabela = "Cadap"
                .Campo = "DatAptReg"
                .Ordem = CrystalDecisions.Shared.SortDirection.DescendingOrder
            End With
            ' Opções de Filtro
            With FConjuntoSaidasArmazemAbastecimento
                ' The two tag tests are separate Ifs, but a tag cannot equal both strings, so at
                ' most one of them applies.
                If Principal.LoginEntidade.Tag = "CenCusto" Then
                    If Principal.LoginEntidade.CodeText <> "" Then
                        ' Inicia o Centro de Custo 
                        .CBCentroCusto.Enabled = False
                        .CBCentroCusto.Checked = True
                        .CentroCusto.Enabled = True
                        .CodCentroCusto.Enabled = True
                        ' The code field keeps the entity code in Tag and the text to display in
                        ' Text, so both must be set or cleared together.
                        .CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                        .CodCentroCusto.Text = Principal.LoginEntidade.ValueText
                        ' Inicia o Cliente
                        .CBCliente.Enabled = False
                        .CBCliente.Checked = False
                        .Cliente.Enabled = False
                        .CodCliente.Enabled = False
                        .CodCliente.Tag = ""
                        .CodCliente.Text = ""
                    Else
                        ' Inicia o Centro de Custo 
                        .CBCentroCusto.Enabled = True
                        .CBCentroCusto.Checked = False
                        .CentroCusto.Enabled = False
                        .CodCentroCusto.Enabled = False
                        .CodCentroCusto.Tag = ""
                        .CodCentroCusto.Text = ""
                        ' Inicia o Cliente
                        .CBCliente.Enabled = True
                        .CBCliente.Checked = False
                        .Cliente.Enabled = False
                        .CodCliente.Enabled = False
                        .CodCliente.Tag = ""
                        .CodCliente.Text = ""
                    End If
                End If
                ' This mirrors the cost-centre block, with the roles of the two checkboxes
                ' swapped.
                If Principal.LoginEntidade.Tag = "Cliente" Then
                    If Principal.LoginEntidade.CodeText <> "" Then
                        ' Inicia o Centro de Custo 
                        .CBCentroCusto.Enabled = False
                        .CBCentroCusto.Checked = False
                        .CentroCusto.Enabled = False
                        .CodCentroCusto.Enabled = False
                        .CodCentroCusto.Tag = ""
                        .CodCentroCusto.Text = ""
                        ' Inicia o Cliente
                        .CBCliente.Enabled = False
                        .CBCliente.Checked = True
                        .Cliente.Enabled = True
                        .CodCliente.Enabled = True
                        .CodCliente.Tag = Principal.LoginEntidade.CodeText
                        .CodCliente.Text = Principal.LoginEntidade.ValueText
                    Else
                        ' Inicia o Centro de Custo 
                        .CBCentroCusto.Enabled = True
                        .CBCentroCusto.Checked = False
                        .CentroCusto.Enabled = False
                        .CodCentroCusto.Enabled = False
                        .CodCentroCusto.Tag = ""
                        .CodCentroCusto.Text = ""
                        ' Inicia o Cliente
                        .CBCliente.Enabled = True
                        .CBCliente.Checked = False
                        .Cliente.Enabled = False
                        .CodCliente.Enabled = False
                        .CodCliente.Tag = ""
                        .CodCliente.Text = ""
                    End If
                End If
            End With
            ' Carrega listas
            CarregarSaidasAbastecimento()
        End If

        ' Saidas de armazem.
        If Me.Tag = "SaidasArmazemArtigo" Then
            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(3), Bitmap))
            Text = Funções.LoadString("F1985") + " - " + Funções.LoadString("F0431")

            ' Entidades
            Me.Excluir.Enabled = False
            Me.Consolidar.Visible = False

            Me.ExcluirMenuItem.Enabled = False
            Me.ConsolidarMenuItem.Visible = False

            ' Procurar
            With ProcurarEm
                ' Nine search fields are added here. Because Documento, Artigo and Armazem come
                ' first, SelectedIndex 3 lands on the F0181 field rather than on the description.
                .Items.Add(Funções.LoadString("F0069"))     ' Documento
                .Items.Add(Funções.LoadString("F2006"))     ' Artigo
                .Items.Add(Funções.LoadString("F3945"))     ' Armazem
                .Items.Add(Funções.LoadString("F0181"))     ' Local
                .Items.Add(Funções.LoadString("F0137"))     ' Designacao
                .Items.Add(Funções.LoadString("F0050"))     ' Número
                .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))  ' Autorizado 
                .Items.Add(Funções.LoadString("F0105"))     ' Requisitante 
                .Items.Add(Funções.LoadString("F0054"))     ' Inventário 
                .SelectedIndex = 3
            End With
            ' Margem
            Me.Margem.Visible = False
            Me.Entradas.Visible = False
            Me.EntradasArtigos.Visible = False
            ' LVMovimentos ListView
            Me.LVMovimentos.Location = New Point(12, 78)
            Me.LVMovimentos.Size = New Size(Me.LVMovimentos.Width, Me.Height - 154)
            With LVMovimentos
                .View = View.Details
                ' This mode has 13 columns, with F0104 at index 5, after Documento, Artigo,
                ' Armazem, Local and Designação. SortColumn below must match that index.
                .Columns.Add(Funções.LoadString("F0069"), 85, HorizontalAlignment.Left)     ' Documento
                .Columns.Add(Funções.LoadString("F2006"), 80, HorizontalAlignment.Left)     ' Artigo
                .Columns.Add(Funções.LoadString("F3945"), 70, HorizontalAlignment.Left)     ' Armazem
                .Columns.Add(Funções.LoadString("F0181"), 70, HorizontalAlignment.Left)     ' Local
                .Columns.Add(Funções.LoadString("F0137"), 120, HorizontalAlignment.Left)     ' Designação
                .Columns.Add(Funções.LoadString("F0104"), 120, HorizontalAlignment.Left)     ' CompSped
                .Columns.Add(Funções.LoadString("F0117"), 50, HorizontalAlignment.Right)     ' ArtRef 
                .Columns.Add(Funções.LoadString("F0166"), 35, HorizontalAlignment.Left)     ' -
                .Columns.Add(Funções.LoadString("F0128"), 70, HorizontalAlignment.Right)     ' Quantidade 
                .Columns.Add(Funções.LoadString("F0050"), 70, HorizontalAlignment.Left)     ' Número
                .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 70, HorizontalAlignment.Left)     ' Autorizado 
                .Columns.Add(Funções.LoadString("F0105"), 70, HorizontalAlignment.Left) ' Requisitante
                .Columns.Add(Funções.LoadString("F0054"), 70, HorizontalAlignment.Left) ' Inventário
                CSListagem.Data = True
                CSListagem.Numeric = False
                CSListagem.SortColumn = 5
                CSListagem.Order = SortOrder.Descending
                .ListViewItemSorter = CSListagem
                .Sort()
                .Select()
                .SetSortIcon(CSListagem.SortColumn, CSListagem.Order)
            End With
            With OrdemImprimir
                .Tabela = "Cadap"
                .Campo = "DatAptReg"
                .Ordem = CrystalDecisions.Shared.SortDirection.DescendingOrder
            End With
            ' Opções de Filtro
            With FConjuntoSaidasArmazemArtigo
                ' The filter presets follow the same rules as in the supply mode, but are applied
                ' to this mode's own filter set.
                If Principal.LoginEntidade.Tag = "CenCusto" Then
                    If Principal.LoginEntidade.CodeText <> "" Then
                        ' Inicia o Centro de Custo 
                        .CBCentroCusto.Enabled = False
                        .CBCentroCusto.Checked = True
                        .CentroCusto.Enabled = True
                        .CodCentroCusto.Enabled = True
                        .CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                        .CodCentroCusto.Text = Principal.LoginEntidade.ValueText
                        ' Inicia o Cliente
                        .CBCliente.Enabled = False
                        .CBCliente.Checked = False
                        .Cliente.Enabled = False
                        .CodCliente.Enabled = False
                        .CodCliente.Tag = ""
                        .CodCliente.Text = ""
                    Else
                        ' Inicia o Centro de Custo 
                        .CBCentroCusto.Enabled = True
                        .CBCentroCusto.Checked = False
                        .CentroCusto.Enabled = False
                        .CodCentroCusto.Enabled = False
                        .CodCentroCusto.Tag = ""
                        .CodCentroCusto.Text = ""
                        ' Inicia o Cliente
                        .CBCliente.Enabled = True
                        .CBCliente.Checked = False
                        .Cliente.Enabled = False
                        .CodCliente.Enabled = False
                        .CodCliente.Tag = ""
                        .CodCliente.Text = ""
                    End If
                End If
                If Principal.LoginEntidade.Tag = "Cliente" Then
                    If Principal.LoginEntidade.CodeText <> "" Then
                        ' Inicia o Centro de Custo 
                        .CBCentroCusto.Enabled = False
                        .CBCentroCusto.Checked = False
                        .CentroCusto.Enabled = False
                        .CodCentroCusto.Enabled = False
                        .CodCentroCusto.Tag = ""
                        .CodCentroCusto.Text = ""
                        ' Inicia o Cliente
                        .CBCliente.Enabled = False
                        .CBCliente.Checked = True
                        .Cliente.Enabled = True
                        .CodCliente.Enabled = True
                        .CodCliente.Tag = Principal.LoginEntidade.CodeText
                        .CodCliente.Text = Principal.LoginEntidade.ValueText
                    Else
                        ' Inicia o Centro de Custo 
                        .CBCentroCusto.Enabled = True
                        .CBCentroCusto.Checked = False
                        .CentroCusto.Enabled = False
                        .CodCentroCusto.Enabled = False
                        .CodCentroCusto.Tag = ""
                        .CodCentroCusto.Text = ""
                        ' Inicia o Cliente
                        .CBCliente.Enabled = True
                        .CBCliente.Checked = False
                        .Cliente.Enabled = False
                        .CodCliente.Enabled = False
                        .CodCliente.Tag = ""
                        .CodCliente.Text = ""
                    End If
                End If
            End With
            ' Carrega listas
            CarregarSaidasArtigo()
        End If
#End Region

#Region "Transferencias entre armazens"
        ' Transferências entre armazéns
        If Me.Tag = "TransferenciasArmazem" Then
            ' Forms
            Icon = ObsaRen.Win32.IconDoBitmap(CType(ImageList.Images(4), Bitmap))
            ' Transfers keep the create, open and delete commands; only the return command is
            ' hidden.
            Text = Funções.LoadString("F2039")
            ' ToolBar
            Me.Devolver.Visible = False
            ' MenuItem
            Me.DevolverMenuItem.Visible = False
            ' Procurar
            With ProcurarEm
                .Items.Add(Funções.LoadString("F0136"))     ' Documento 
                .Items.Add(Funções.LoadString("F2113"))     ' BD Saída
                .Items.Add(Funções.LoadString("F0908"))     ' BD Destino
                .Items.Add(Funções.LoadString("F0137"))     ' Descrição 
                ' Index 3 selects the fourth search field added above.
                .SelectedIndex = 3
            End With
            ' The transfer filter starts restricted by the NConsolidada option.
            Me.FConjuntoTransfer.NConsolidada.Checked = True
            ' Entradas
            Me.Margem.Visible = False
            Me.Entradas.Visible = False
            Me.EntradasArtigos.Visible = False
            ' LVMovimentos ListView
            Me.LVMovimentos.Location = New Point(12, 78)
            Me.LVMovimentos.Size = New Size(Me.LVMovimentos.Width, Me.Height - 154)
            With LVMovimentos
                .View = View.Details
                ' The five column widths add up to 750 pixels. The F0104 column is at index 1,
                ' which is the SortColumn set below.
                .Columns.Add(Funções.LoadString("F0136"), 100, HorizontalAlignment.Left)     ' Documento
                .Columns.Add(Funções.LoadString("F0104"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F2113"), 130, HorizontalAlignment.Left)     ' BD Saída
                .Columns.Add(Funções.LoadString("F0908"), 160, HorizontalAlignment.Left)     ' BD Destino
                .Columns.Add(Funções.LoadString("F0137"), 240, HorizontalAlignment.Left)     ' Descrição
                CSListagem.Data = True
                CSListagem.Numeric = False
                CSListagem.SortColumn = 1
                CSListagem.Order = SortOrder.Descending
                .ListViewItemSorter = CSListagem
                .Sort()
                .Select()
                .SetSortIcon(CSListagem.SortColumn, CSListagem.Order)
            End With
            ' The report sorts on the Transferencias table's DatTrfcia field, descending.
            With OrdemImprimir
                .Tabela = "Transferencias"
                .Campo = "DatTrfcia"
                .Ordem = CrystalDecisions.Shared.SortDirection.DescendingOrder
            End With
            ' Carrega listas
            CarregarTransferencias()
        End If
#End Region
    End Sub

#End Region

#Region "2. TRATAMENTO DE EVENTOS GERAIS"
    ' Evento de Redimensionamento de Janela
    Private Sub MovArmazem_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Each resize passes LVMovimentos to Funções.RedimListView, which receives the list after
        ' every size change.
        Funções.RedimListView(LVMovimentos)
    End Sub
#End Region

End Class
