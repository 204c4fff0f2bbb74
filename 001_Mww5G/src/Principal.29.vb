' Switches the main form's central area to the view for the current module and builds that view's
' column headers, taking captions from LoadString codes. CarregarListView reads form-level state
' (Modulo, ModoVisualizacao, Produto, TipoMaterial, TipoCusto and the sorter objects), shows the
' control that module uses and hides the others. LVPrincipal is shared by several modules, so its
' Tag records which header layout is currently built, and the header is rebuilt only when the tag
' differs. For work orders it sets captions through CarregarListViewOT, then adjusts column
' visibility, and the list that was built is sized through RedimListView.
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Windows.Forms.VisualStyles

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    Public Sub CarregarListView()

        'carrega os cabeçalhos consoante o modulo e a seleção do Combo de Objectos
        If Modulo = "Dashboard" Then
            Me.TVObjectos.Visible = False
            Me.LVPrincipal.Visible = False
            ' Setting the tag to a name no LVPrincipal layout uses forces the next Parque,
            ' Materiais, Encomendas or Custos load to rebuild its header instead of reusing the
            ' old one.
            Me.LVPrincipal.Tag = "Dashboard"
            Me.LVPrincipalOT.Visible = False
            Me.PnlLVDashboard.Visible = True
            ' The materials table shows only for the three listed products and only when the user
            ' has at least one of the two dashboard permissions; for example Produto "AWWE" hides
            ' it whatever the permissions.
            Me.TBLLVDashboardMateriais.Visible = (Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW") And (Utilizador.DashboardTabela03 Or Utilizador.DashboardGrafico06)

            'carrega o ParqueTrabalhos do LVDashboardParqueTrabalho
            With LVDashboardParqueTrabalhos
                ' Clear removes columns and items together, so the dashboard lists are rebuilt
                ' from scratch on every load rather than guarded by a tag.
                .Clear()
                ' The first column depends on the visualisation mode; for any value other than the
                ' three tested, no first column is added and the list gets only two columns.
                If ModoVisualizacao = "DMM" Then
                    .Columns.Add(LoadString("F0618"), 105, HorizontalAlignment.Left)
                ElseIf ModoVisualizacao = "Parque" Then
                    .Columns.Add(LoadString("F0051"), 105, HorizontalAlignment.Left)
                ElseIf ModoVisualizacao = "Viatura" Then
                    .Columns.Add(LoadString("F0617"), 105, HorizontalAlignment.Left)
                End If
                .Columns.Add(LoadString("F0137"), 105, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F2306"), 105, HorizontalAlignment.Right)
            End With
            Call RedimListView(LVDashboardParqueTrabalhos)

            'carrega o ParqueCustos do LVDashboardParqueCustos
            With LVDashboardParqueCustos
                ' Same layout as the jobs list above, with a different caption on the
                ' right-aligned last column.
                .Clear()
                If ModoVisualizacao = "DMM" Then
                    .Columns.Add(LoadString("F0618"), 105, HorizontalAlignment.Left)
                ElseIf ModoVisualizacao = "Parque" Then
                    .Columns.Add(LoadString("F0051"), 105, HorizontalAlignment.Left)
                ElseIf ModoVisualizacao = "Viatura" Then
                    .Columns.Add(LoadString("F0617"), 105, HorizontalAlignment.Left)
                End If
                .Columns.Add(LoadString("F0137"), 105, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F0128"), 105, HorizontalAlignment.Right)
            End With
            Call RedimListView(LVDashboardParqueCustos)

            'carrega o ValStock do LVDashboardMateriais
            With LVDashboardMateriaisValStock
                .Clear()
                .Columns.Add(LoadString("F0045"), 105, HorizontalAlignment.Left)
                .Columns.Add(LoadString("F0137"), 105, HorizontalAlignment.Left)

                ' The currency suffix needs a selected warehouse, a non-empty Armazens list and a
                ' non-empty currency code on that warehouse; a code of "EUR" gives the caption
                ' followed by " (EUR)", while with no selection the plain caption is used.
                If CBDashboardArmazem.SelectedIndex <> -1 AndAlso Armazens.Count <> 0 AndAlso Armazens.Item(CBDashboardArmazem.SelectedIndex).CodMoeda <> "" Then
                    .Columns.Add(LoadString("F0128") & " (" & Armazens.Item(CBDashboardArmazem.SelectedIndex).CodMoeda & ")", 105, HorizontalAlignment.Right)
                Else
                    .Columns.Add(LoadString("F0128"), 105, HorizontalAlignment.Right)
                End If

            End With
            Call RedimListView(LVDashboardMateriaisValStock)
        End If

        ' Lista shows the flat list and Arvore the tree; any other mode leaves both visibilities
        ' unchanged.
        If Modulo = "Parque" Then
            Me.PnlLVDashboard.Visible = False
            Me.LVPrincipalOT.Visible = False

            If ModoVisualizacaoObjectos = "Lista" Then
                Me.LVPrincipal.Visible = True
                Me.TVObjectos.Visible = False
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                Me.LVPrincipal.Visible = False
                Me.TVObjectos.Visible = True
            End If

            ' Rebuild only when the list carries another layout, so reloading the same module
            ' keeps the existing header and items.
            If Me.LVPrincipal.Tag Is Nothing Or Me.LVPrincipal.Tag <> "Parque" Then
                With Me.LVPrincipal
                    .Clear()
                    .Groups.Clear()
                    .View = View.Details
                    .Alignment = ListViewAlignment.SnapToGrid
                    .View = View.Details
                    .SmallImageList = ImageList7
                    .ShowItemToolTips = True
                    .ContextMenuStrip = CMLVParque
                    .Tag = "Parque" 'tag para verificar se o cabeçalho já foi criado, para nao repetir a operacao

                    ' AWW and AWWE get a fixed first column (F0617) and F0115 in the third column;
                    ' other products choose the first column by ModoVisualizacao and use F0426 in
                    ' the third.
                    If Produto = "AWW" Or Produto = "AWWE" Then
                        .Columns.Add(LoadString("F0617"), 100, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0137"), 300, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0115"), 200, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0105"), 150, HorizontalAlignment.Left)
                    Else
                        If ModoVisualizacao = "DMM" Then
                            .Columns.Add(LoadString("F0618"), 100, HorizontalAlignment.Left)
                        ElseIf ModoVisualizacao = "Parque" Then
                            .Columns.Add(LoadString("F0051"), 100, HorizontalAlignment.Left)
                        ElseIf ModoVisualizacao = "Viatura" Then
                            .Columns.Add(LoadString("F0617"), 100, HorizontalAlignment.Left)
                        End If
                        .Columns.Add(LoadString("F0137"), 300, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0426"), 200, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0105"), 150, HorizontalAlignment.Left)
                    End If

                    ' The sorter is assigned and Sort called before SetSortIcon, so the header
                    ' icon matches the sorter's current column and order.
                    .ListViewItemSorter = CSObjectos
                    .Sort()
                    .SetSortIcon(CSObjectos.SortColumn, CSObjectos.Order)
                End With
                Call RedimListView(LVPrincipal)
            End If
        End If

        If Modulo = "Trabalhos" Then
            Me.PnlLVDashboard.Visible = False
            Me.TVObjectos.Visible = False
            Me.LVPrincipal.Visible = False
            ' Marked so that returning to a module that uses LVPrincipal rebuilds its header
            ' instead of finding a matching tag.
            Me.LVPrincipal.Tag = "Trabalhos"
            Me.LVPrincipalOT.Visible = True
            ' Captions are applied to every column before the visibility change below, so the
            ' columns produced by RebuildColumns already carry their text.
            Call CarregarListViewOT()

            ' AllColumns holds every defined column whether shown or not, so the scheduled-record
            ' column is found even while hidden; a change to IsVisible only takes effect after
            ' RebuildColumns.
            Dim OLVreg = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "RegProgramado")
            If OLVreg IsNot Nothing Then
                OLVreg.IsVisible = OTRegProgramado
                LVPrincipalOT.RebuildColumns()
            End If

            ' The sort icon is set after RebuildColumns so it lands on the rebuilt header, using
            ' the column and order held by CSOT.
            LVPrincipalOT.SetSortIcon(CSOT.SortColumn, CSOT.Order)

            Call RedimListView(LVPrincipalOT)
        End If

        If Modulo = "Materiais" Then
            Me.PnlLVDashboard.Visible = False
            Me.TVObjectos.Visible = False
            Me.LVPrincipal.Visible = True
            Me.LVPrincipalOT.Visible = False

            ' Warehouse and master-item views share LVPrincipal under different tags, so switching
            ' TipoMaterial between them always rebuilds; any other TipoMaterial value keeps the
            ' current header.
            If TipoMaterial = "Armazem" Then
                If Me.LVPrincipal.Tag Is Nothing Or Me.LVPrincipal.Tag <> "MateriaisArmazem" Then
                    With Me.LVPrincipal
                        .Clear()
                        .Groups.Clear()
                        .View = View.Details
                        .SmallImageList = ImageList7
                        .Alignment = ListViewAlignment.SnapToGrid
                        .View = View.Details
                        .ShowItemToolTips = True
                        .ContextMenuStrip = CMLVMateriais
                        .Tag = "MateriaisArmazem" 'tag para verificar se o cabeçalho já foi criado, para nao repetir a operacao

                        .Columns.Add(LoadString("F0181"), 100, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0137"), 200, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F2018"), 100, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F1951"), 100, HorizontalAlignment.Right)
                        .Columns.Add(LoadString("F0166"), 50, HorizontalAlignment.Left)
                        ' The price caption carries RegArmazem's currency only when it has a code;
                        ' since the header is built once per tag, it keeps the currency of the
                        ' warehouse that was active when it was built.
                        .Columns.Add(LoadString("F0200") & If(RegArmazem.CodMoeda <> "", " (" & RegArmazem.CodMoeda & ")", ""), 150, HorizontalAlignment.Right)

                        .ListViewItemSorter = CSArtigosArmazem
                        .Sort() 'isto é para forçar o Sorted a true para aparecer o icone de sort na coluna ao carregar
                        .SetSortIcon(CSArtigosArmazem.SortColumn, CSArtigosArmazem.Order)
                        .Visible = True
                    End With
                    Call RedimListView(LVPrincipal)
                End If
            ElseIf TipoMaterial = "MestreArtigos" Then
                ' The master-item layout drops the two warehouse-specific columns and widens the
                ' description to 400.
                If Me.LVPrincipal.Tag Is Nothing Or Me.LVPrincipal.Tag <> "MateriaisMestreArtigos" Then
                    With Me.LVPrincipal
                        .Clear()
                        .Groups.Clear()
                        .View = View.Details
                        .SmallImageList = ImageList7
                        .Alignment = ListViewAlignment.SnapToGrid
                        .View = View.Details
                        .ShowItemToolTips = True
                        .ContextMenuStrip = CMLVMateriais
                        .Tag = "MateriaisMestreArtigos" 'tag para verificar se o cabeçalho já foi criado, para nao repetir a operacao

                        .Columns.Add(LoadString("F0181"), 100, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0137"), 400, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0166"), 50, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0200"), 150, HorizontalAlignment.Right)

                        .ListViewItemSorter = CSArtigosMestreArtigos
                        .Sort() 'isto é para forçar o Sorted a true para aparecer o icone de sort na coluna ao carregar
                        .SetSortIcon(CSArtigosMestreArtigos.SortColumn, CSArtigosMestreArtigos.Order)
                        .Visible = True
                    End With
                    Call RedimListView(LVPrincipal)
                End If
            End If
        End If

        If Modulo = "Encomendas" Then
            Me.PnlLVDashboard.Visible = False
            Me.TVObjectos.Visible = False
            Me.LVPrincipal.Visible = True
            Me.LVPrincipalOT.Visible = False

            ' Orders use a seven-column layout whose only right-aligned column is the last one.
            If Me.LVPrincipal.Tag Is Nothing Or Me.LVPrincipal.Tag <> "Encomendas" Then
                With Me.LVPrincipal
                    .Clear()
                    .Groups.Clear()
                    .View = View.Details
                    .SmallImageList = ImageList7
                    .Alignment = ListViewAlignment.SnapToGrid
                    .View = View.Details
                    .ShowItemToolTips = True
                    .ContextMenuStrip = CMLVEncomendas
                    .Tag = "Encomendas" 'tag para verificar se o cabeçalho já foi criado, para nao repetir a operacao

                    .Columns.Add(LoadString("F2688"), 100, HorizontalAlignment.Left)
                    .Columns.Add(LoadString("F0137"), 150, HorizontalAlignment.Left)
                    .Columns.Add(LoadString("F0013"), 100, HorizontalAlignment.Left)
                    .Columns.Add(LoadString("F0095"), 150, HorizontalAlignment.Left)
                    .Columns.Add(LoadString("F0104"), 100, HorizontalAlignment.Left)
                    .Columns.Add(LoadString("F1808"), 50, HorizontalAlignment.Left)
                    .Columns.Add(LoadString("F0103"), 100, HorizontalAlignment.Right)

                    .ListViewItemSorter = CSEncomendas
                    .Sort() 'isto é para forçar o Sorted a true para aparecer o icone de sort na coluna ao carregar
                    .SetSortIcon(CSEncomendas.SortColumn, CSEncomendas.Order)
                    .Visible = True
                End With
                Call RedimListView(LVPrincipal)
            End If
        End If

        If Modulo = "Custos" Then
            Me.PnlLVDashboard.Visible = False
            Me.TVObjectos.Visible = False
            Me.LVPrincipal.Visible = True
            Me.LVPrincipalOT.Visible = False

            ' Document and item views share CMLVCustos but use different tags and sorters, so
            ' changing TipoCusto rebuilds the header; other TipoCusto values leave it unchanged.
            If TipoCusto = "Documento" Then
                If Me.LVPrincipal.Tag Is Nothing Or Me.LVPrincipal.Tag <> "CustosDocumento" Then
                    With Me.LVPrincipal
                        .Clear()
                        .Groups.Clear()
                        .View = View.Details
                        .SmallImageList = ImageList7
                        .Alignment = ListViewAlignment.SnapToGrid
                        .View = View.Details
                        .ShowItemToolTips = True
                        .ContextMenuStrip = CMLVCustos
                        .Tag = "CustosDocumento" 'tag para verificar se o cabeçalho já foi criado, para nao repetir a operacao

                        .Columns.Add(LoadString("F0136"), 140, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0104"), 80, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0013"), 80, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0137"), 230, HorizontalAlignment.Left)
                        ' Three right-aligned value columns, each 110 wide.
                        .Columns.Add(LoadString("F0422"), 110, HorizontalAlignment.Right)
                        .Columns.Add(LoadString("F0423"), 110, HorizontalAlignment.Right)
                        .Columns.Add(LoadString("F0424"), 110, HorizontalAlignment.Right)

                        .ListViewItemSorter = CSDocCusto
                        .Sort()
                        .SetSortIcon(CSDocCusto.SortColumn, CSDocCusto.Order)
                        .Visible = True
                    End With
                    Call RedimListView(LVPrincipal)
                End If
            ElseIf TipoCusto = "Item" Then
                If Me.LVPrincipal.Tag Is Nothing Or Me.LVPrincipal.Tag <> "CustosItem" Then
                    With Me.LVPrincipal
                        .Clear()
                        .Groups.Clear()
                        .View = View.Details
                        .SmallImageList = ImageList7
                        .Alignment = ListViewAlignment.SnapToGrid
                        .View = View.Details
                        .ShowItemToolTips = True
                        .ContextMenuStrip = CMLVCustos
                        .Tag = "CustosItem" 'tag para verificar se o cabeçalho já foi criado, para nao repetir a operacao

                        .Columns.Add(LoadString("F0136"), 140, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0102"), 440, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0103"), 120, HorizontalAlignment.Right)
                        .Columns.Add(LoadString("F0104"), 80, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0050"), 80, HorizontalAlignment.Left)
                        ' AWW or AWWE takes caption F0617 and any other product F0051, the same
                        ' pairing the Parque list uses for its first column.
                        .Columns.Add(LoadString(If((Produto = "AWW") Or (Produto = "AWWE"), "F0617", "F0051")), 80, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0105"), 80, HorizontalAlignment.Left)
                        .Columns.Add(LoadString("F0054"), 80, HorizontalAlignment.Left)

                        .ListViewItemSorter = CSItemCusto
                        .Sort()
                        .SetSortIcon(CSItemCusto.SortColumn, CSItemCusto.Order)
                        .Visible = True
                    End With
                    Call RedimListView(LVPrincipal)
                End If
            End If
        End If

        ' DoEvents processes pending window messages so the visibility and header changes are
        ' painted before the caller continues.
        Application.DoEvents()

    End Sub


#Region "ListViewOTs"

    ''' <summary>
    ''' Matches each ObjectListView column by the property name it displays and assigns its caption
    ''' code; columns with other aspect names keep their current text. CarregarListView calls it on
    ''' every Trabalhos load, so captions are read again through LoadString each time.
    ''' </summary>
    Public Sub CarregarListViewOT()
        ' AllColumns is used rather than the visible columns so hidden columns also have captions
        ' when they are shown later.
        For Each olvColumn As BrightIdeasSoftware.OLVColumn In LVPrincipalOT.AllColumns
            If olvColumn.AspectName = "Codigo" Then
                olvColumn.Text = LoadString("F0050")
            ElseIf olvColumn.AspectName = "Descricao" Then
                olvColumn.Text = LoadString("F0137")
            ElseIf olvColumn.AspectName = "Entidade" Then
                olvColumn.Text = LoadString("F0105")
            ElseIf olvColumn.AspectName = "Interventor" Then
                olvColumn.Text = LoadString("F0755")
            ElseIf olvColumn.AspectName = "EstadoOT" Then
                olvColumn.Text = LoadString("F0095")
            ElseIf olvColumn.AspectName = "DataProgramado" Then
                olvColumn.Text = LoadString("F0417")
            ElseIf olvColumn.AspectName = "RegProgramado" Then
                olvColumn.Text = LoadString("F1619")
            ElseIf olvColumn.AspectName = "DataInicio" Then
                olvColumn.Text = LoadString("F0123")
            ElseIf olvColumn.AspectName = "DataFim" Then
                olvColumn.Text = LoadString("F0124")
            End If
        Next
    End Sub

#End Region

End Class
