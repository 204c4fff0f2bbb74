' Lets the user view and edit one description per language for a record, held in the public
' DscParam object, and writes the edited texts back into it when the dialog is confirmed. On load,
' the form fills a two-column list with the language name and its current description, one row per
' language code. Each row's Tag keeps that code, so GravarIdiomas can map rows back to DscParam
' fields whatever order the rows are sorted in. The form's own Tag, set by the caller, picks the
' window title and which editor dialog opens for a row: RegIdiomaTxt for "PlanManutTarefa" and
' "FMPTarefa", RegIdiomaDsc otherwise.
Imports ObsaRen

Public Class ParamIdioma

    ''' <summary>
    ''' Shared sort state: LVIdiomas_ColumnClick changes its column and order, then assigns it back
    ''' to the list and calls Sort.
    ''' </summary>
    Private ReadOnly CSIdioma As New ListViewSorter
    Private ReadOnly Funcoes As New Functions With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Load reads this object, so a caller that wants existing texts shown must assign or fill it
    ''' before the form loads; after an OK close it holds the edited texts.
    ''' </summary>
    Public DscParam As New DscIdioma

    Private Sub ParamIdioma_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        With Funcoes

            ' Labels for the buttons and the context-menu item come from the localized string
            ' table.
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            CMIdiomasAbrir.Text = .LoadString("F0086")
            ToolTip.SetToolTip(Abrir, .LoadString("F0086"))

        End With

        With LVIdiomas
            ' Clear removes the columns as well as the items, so both columns are rebuilt here:
            ' column 0 holds the language name and column 1 the description, which the editors and
            ' GravarIdiomas read as SubItems(1).
            .Clear()

            .Columns.Add(Funcoes.LoadString("F5025"), 150, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0137"), 460, HorizontalAlignment.Left)

            'objecto de ordenação
            CSIdioma.Data = False
            CSIdioma.Numeric = False
            ' The initial sort is column 0 ascending; this is also the state the first column
            ' click compares against.
            CSIdioma.SortColumn = 0
            CSIdioma.Order = SortOrder.Ascending
            .ListViewItemSorter = CSIdioma

            'ordena a listview
            .Sort()
            Funcoes.RedimListView(LVIdiomas)

        End With

        'se tag "Sistemas" ---------------------------------------------------------------------------
        If Me.Tag = "Sistemas" Then
            Text = Funcoes.LoadString("F5024")

            'se tag "CentrosCusto" -----------------------------------------------------------------------
        ElseIf Me.Tag = "CentrosCusto" Then
            Text = Funcoes.LoadString("F5027")

            'se tag "CentrosCustoCaract" -----------------------------------------------------------------------
        ElseIf Me.Tag = "CentrosCustoCaract" Then
            Text = Funcoes.LoadString("F5028")

            'se tag "Classes" -----------------------------------------------------------------------
        ElseIf Me.Tag = "Classes" Then
            Text = Funcoes.LoadString("F5312")

            'se tag "Família" -----------------------------------------------------------------------
        ElseIf Me.Tag = "Familia" Then
            ' "Familia" and "Familias" both use the F5029 title.
            Text = Funcoes.LoadString("F5029")

            'se tag "SubFamilias" -----------------------------------------------------------------------
        ElseIf Me.Tag = "SubFamilias" Then
            Text = Funcoes.LoadString("F5313")

            'se tag "Familias" -----------------------------------------------------------------------
        ElseIf Me.Tag = "Familias" Then
            Text = Funcoes.LoadString("F5029")

            'se tag "Causas" -----------------------------------------------------------------------
        ElseIf Me.Tag = "Causas" Then
            Text = Funcoes.LoadString("F5030")

            'se tag "Sintomas" -----------------------------------------------------------------------
        ElseIf Me.Tag = "Sintomas" Then
            Text = Funcoes.LoadString("F5031")

            'se tag "TiposPreparacao" --------------------------------------------------------------------
        ElseIf Me.Tag = "TiposPreparacao" Then
            Text = Funcoes.LoadString("F5032")

            'se tag "TiposManutencao" -------------------------------------------------------------------
        ElseIf Me.Tag = "TiposManutencao" Then
            Text = Funcoes.LoadString("F5033")

            'se tag "TiposTrabalho" -------------------------------------------------------------------
        ElseIf Me.Tag = "TiposTrabalho" Then
            Text = Funcoes.LoadString("F5034")

            'se tag "TiposObjecto" -------------------------------------------------------------------
        ElseIf Me.Tag = "TiposObjecto" Then
            Text = Funcoes.LoadString("F5035")

            'se tag "TiposObjectoCaract" -------------------------------------------------------------------
        ElseIf Me.Tag = "TiposObjectoCaract" Then
            Text = Funcoes.LoadString("F5036")

            'se tag "PlanManutencao" -------------------------------------------------------------------
        ElseIf Me.Tag = "PlanManut" Then
            Text = Funcoes.LoadString("F5037")

            'se tag "TarefasPlaneamento" -------------------------------------------------------------------
        ElseIf Me.Tag = "PlanManutTarefa" Then
            Text = Funcoes.LoadString("F5038")

            'se tag "FMPs" -------------------------------------------------------------------
        ElseIf Me.Tag = "FMP" Then
            Text = Funcoes.LoadString("F5039")

            'se tag "TarefasFMPs" -------------------------------------------------------------------
        ElseIf Me.Tag = "FMPTarefa" Then
            Text = Funcoes.LoadString("F5040")

            'se tag "Tipos Documentos" -------------------------------------------------------------------
        ElseIf Me.Tag = "TipoDocumento" Then
            Text = Funcoes.LoadString("F5075")

            'se tag "Rubricas" -----------------------------------------------------------------------
        ElseIf Me.Tag = "Rubricas" Then
            Text = Funcoes.LoadString("F5076")

            'se tag "Orgaos" -----------------------------------------------------------------------
        ElseIf Me.Tag = "Orgaos" Then
            Text = Funcoes.LoadString("F5222")

            'se tag "TrabPendente" -----------------------------------------------------------------------
        ElseIf Me.Tag = "TrabPendente" Then
            Text = Funcoes.LoadString("F5230")

            'se tag "MestreArtigos" ----------------------------------------------------------------------
        ElseIf Me.Tag = "MestreArtigos" Then
            Text = Funcoes.LoadString("F5316")

        End If


        ' Runs after the columns and sorter are set up, so the rows fill the columns built above.
        CarregarIdiomas()

    End Sub
    ''' <summary>
    ''' Handles both the toolbar button and the context-menu item; the task tags get the multi-line
    ''' task editor and every other tag gets the description editor.
    ''' </summary>
    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abrir.Click, CMIdiomasAbrir.Click

        If LVIdiomas.SelectedItems.Count <> 0 Then
            If Me.Tag = "PlanManutTarefa" Or Me.Tag = "FMPTarefa" Then
                AbrirDescricaoTarefa()
            Else
                AbrirDescricao()
            End If
        Else
            ' With no row selected, the user gets a message instead of an editor, because the
            ' Abrir methods read SelectedItems(0) with no check of their own.
            MsgBox(Funcoes.LoadString("F5026"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funcoes.LoadString("F0020"))
        End If

    End Sub
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub
    Private Sub CMIdiomas_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMIdiomas.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' The Static flag keeps its value between calls, so the nested Opening raised by Show
        ' returns at once; it is cleared again afterwards, so the next right-click repositions the
        ' menu the same way.
        If NoRato Then Exit Sub
        NoRato = True
        CMIdiomas.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub
    Private Sub LVIdiomas_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVIdiomas.ColumnClick

        With LVIdiomas

            ' Clicking the column already sorted flips the order; clicking another column sorts it
            ' ascending. For example, clicking column 1 twice sorts descriptions A to Z, then Z to
            ' A.
            If e.Column = CSIdioma.SortColumn Then
                CSIdioma.Order = If(CSIdioma.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            Else
                CSIdioma.SortColumn = e.Column
                CSIdioma.Order = SortOrder.Ascending
            End If

            'ordena a listview
            .ListViewItemSorter = CSIdioma
            .Sort()

        End With

    End Sub
    ''' <summary>
    ''' Same dispatch as Abrir_Click, but with no selection a double-click does nothing.
    ''' </summary>
    Private Sub LVIdiomas_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVIdiomas.DoubleClick

        If LVIdiomas.SelectedItems.Count <> 0 Then
            If Me.Tag = "PlanManutTarefa" Or Me.Tag = "FMPTarefa" Then
                AbrirDescricaoTarefa()
            Else
                AbrirDescricao()
            End If
        End If

    End Sub
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        ' When the list has focus and a row is selected, OK opens that row's editor and returns
        ' without saving or closing, so the user has to press OK again with focus elsewhere to
        ' confirm.
        If LVIdiomas.Focused Then
            If LVIdiomas.SelectedItems.Count <> 0 Then
                If Me.Tag = "PlanManutTarefa" Or Me.Tag = "FMPTarefa" Then
                    AbrirDescricaoTarefa()
                Else
                    AbrirDescricao()
                End If
                Exit Sub
            End If
        End If

        ' Edits made in the editors only change the list rows; this copy into DscParam happens
        ' only on OK, so Cancel leaves DscParam as it was before the dialog opened.
        GravarIdiomas()

        ' Setting DialogResult closes the modal form and returns OK to the caller.
        DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' Requires at least one selected row and edits only the first one. The form's Tag is passed on
    ''' to RegIdiomaDsc, and the title combines the F0137 label with the language name.
    ''' </summary>
    Public Sub AbrirDescricao()

        Dim Frm As New RegIdiomaDsc With {
            .Tag = Me.Tag,
            .Text = Funcoes.LoadString("F0137") & " - " & LVIdiomas.SelectedItems(0).Text
        }
        Frm.Descricao.Text = LVIdiomas.SelectedItems(0).SubItems(1).Text

        ' The new text goes back into the row only when the editor returns OK; if it is closed any
        ' other way, the row keeps its text.
        If Frm.ShowDialog = DialogResult.OK Then
            LVIdiomas.SelectedItems(0).SubItems(1).Text = Frm.Descricao.Text
        End If

    End Sub
    ''' <summary>
    ''' Same flow as AbrirDescricao, but it uses RegIdiomaTxt, puts the text in its Tarefas control,
    ''' and does not pass the form's Tag.
    ''' </summary>
    Public Sub AbrirDescricaoTarefa()

        Dim Frm As New RegIdiomaTxt With {
            .Text = Funcoes.LoadString("F0284") & " - " & LVIdiomas.SelectedItems(0).Text
        }
        Frm.Tarefas.Text = LVIdiomas.SelectedItems(0).SubItems(1).Text

        If Frm.ShowDialog = DialogResult.OK Then
            LVIdiomas.SelectedItems(0).SubItems(1).Text = Frm.Tarefas.Text
        End If

    End Sub
    ''' <summary>
    ''' Builds one row for each of the 21 language codes, always in the same fixed order: Text is
    ''' the localized language name, Tag is the code, and the first subitem is the matching DscParam
    ''' field.
    ''' </summary>
    Public Sub CarregarIdiomas()

        Dim LstItems As New List(Of ListViewItem)

        ' Clearing first means calling this again replaces the rows instead of adding duplicates.
        LVIdiomas.Items.Clear()
        ' The rows are collected in LstItems and added with one AddRange between BeginUpdate and
        ' EndUpdate, so the list is not redrawn after each row.
        LVIdiomas.BeginUpdate()

        Dim ListItem As New ListViewItem With {
            .Tag = "PT",
            .Text = Funcoes.LoadString("F5011")
        }
        ListItem.SubItems.Add(DscParam.DescricaoPT)
        LstItems.Add(ListItem)

        Dim ListItem1 As New ListViewItem With {
            .Tag = "BA",
            .Text = Funcoes.LoadString("F5320")
        }
        ListItem1.SubItems.Add(DscParam.DescricaoBA)
        LstItems.Add(ListItem1)

        Dim ListItem2 As New ListViewItem With {
            .Tag = "BR",
            .Text = Funcoes.LoadString("F5012")
        }
        ListItem2.SubItems.Add(DscParam.DescricaoBR)
        LstItems.Add(ListItem2)

        Dim ListItemCN As New ListViewItem With {
            .Tag = "CN",
            .Text = Funcoes.LoadString("F5213")
        }
        ListItemCN.SubItems.Add(DscParam.DescricaoCN)
        LstItems.Add(ListItemCN)

        Dim ListItem3 As New ListViewItem With {
            .Tag = "CZ",
            .Text = Funcoes.LoadString("F5013")
        }
        ListItem3.SubItems.Add(DscParam.DescricaoCZ)
        LstItems.Add(ListItem3)

        Dim ListItemDE As New ListViewItem With {
            .Tag = "DE",
            .Text = Funcoes.LoadString("F5214")
        }
        ListItemDE.SubItems.Add(DscParam.DescricaoDE)
        LstItems.Add(ListItemDE)

        Dim ListItem4 As New ListViewItem With {
            .Tag = "EN",
            .Text = Funcoes.LoadString("F5014")
        }
        ListItem4.SubItems.Add(DscParam.DescricaoEN)
        LstItems.Add(ListItem4)

        Dim ListItem5 As New ListViewItem With {
            .Tag = "ES",
            .Text = Funcoes.LoadString("F5015")
        }
        ListItem5.SubItems.Add(DscParam.DescricaoES)
        LstItems.Add(ListItem5)

        Dim ListItem6 As New ListViewItem With {
            .Tag = "FR",
            .Text = Funcoes.LoadString("F5016")
        }
        ListItem6.SubItems.Add(DscParam.DescricaoFR)
        LstItems.Add(ListItem6)

        Dim ListItemHR As New ListViewItem With {
            .Tag = "HR",
            .Text = Funcoes.LoadString("F5321")
        }
        ListItemHR.SubItems.Add(DscParam.DescricaoHR)
        LstItems.Add(ListItemHR)

        Dim ListItemHU As New ListViewItem With {
            .Tag = "HU",
            .Text = Funcoes.LoadString("F5322")
        }
        ListItemHU.SubItems.Add(DscParam.DescricaoHU)
        LstItems.Add(ListItemHU)

        Dim ListItem7 As New ListViewItem With {
            .Tag = "IT",
            .Text = Funcoes.LoadString("F5017")
        }
        ListItem7.SubItems.Add(DscParam.DescricaoIT)
        LstItems.Add(ListItem7)

        Dim ListViewNL As New ListViewItem With {
            .Tag = "NL",
            .Text = Funcoes.LoadString("F5215")
        }
        ListViewNL.SubItems.Add(DscParam.DescricaoNL)
        LstItems.Add(ListViewNL)

        Dim ListItem8 As New ListViewItem With {
            .Tag = "NO",
            .Text = Funcoes.LoadString("F5018")
        }
        ListItem8.SubItems.Add(DscParam.DescricaoNO)
        LstItems.Add(ListItem8)

        Dim ListItem9 As New ListViewItem With {
            .Tag = "PL",
            .Text = Funcoes.LoadString("F5019")
        }
        ListItem9.SubItems.Add(DscParam.DescricaoPL)
        LstItems.Add(ListItem9)

        Dim ListItem10 As New ListViewItem With {
            .Tag = "RO",
            .Text = Funcoes.LoadString("F5020")
        }
        ListItem10.SubItems.Add(DscParam.DescricaoRO)
        LstItems.Add(ListItem10)

        Dim ListItem11 As New ListViewItem With {
            .Tag = "RU",
            .Text = Funcoes.LoadString("F5021")
        }
        ListItem11.SubItems.Add(DscParam.DescricaoRU)
        LstItems.Add(ListItem11)

        Dim ListItemSA As New ListViewItem With {
            .Tag = "SA",
            .Text = Funcoes.LoadString("F5216")
        }
        ListItemSA.SubItems.Add(DscParam.DescricaoSA)
        LstItems.Add(ListItemSA)

        Dim ListItemSR As New ListViewItem With {
            .Tag = "SR",
            .Text = Funcoes.LoadString("F5323")
        }
        ListItemSR.SubItems.Add(DscParam.DescricaoSR)
        LstItems.Add(ListItemSR)

        Dim ListItem12 As New ListViewItem With {
            .Tag = "TH",
            .Text = Funcoes.LoadString("F5022")
        }
        ListItem12.SubItems.Add(DscParam.DescricaoTH)
        LstItems.Add(ListItem12)

        Dim ListItem13 As New ListViewItem With {
            .Tag = "VN",
            .Text = Funcoes.LoadString("F5023")
        }
        ListItem13.SubItems.Add(DscParam.DescricaoVN)
        LstItems.Add(ListItem13)

        ' AddRange takes an array copy of the list, so clearing LstItems later leaves the rows in
        ' the ListView.
        LVIdiomas.Items.AddRange(LstItems.ToArray)
        LVIdiomas.EndUpdate()
        ' Columns are resized only after every row is present, so the widths can fit the loaded
        ' text.
        Funcoes.RedimListView(LVIdiomas)
        LstItems.Clear()

    End Sub
    ''' <summary>
    ''' Goes through every row, in whatever order the current sort left them, and matches on the
    ''' row's Tag code, not its position or display text. Every row's description is written back,
    ''' even if unchanged, and rows whose Tag matches no code are skipped.
    ''' </summary>
    Public Sub GravarIdiomas()

        For Each Item As ListViewItem In LVIdiomas.Items

            If Item.Tag = "PT" Then
                DscParam.DescricaoPT = Item.SubItems(1).Text
            ElseIf Item.Tag = "BA" Then
                DscParam.DescricaoBA = Item.SubItems(1).Text
            ElseIf Item.Tag = "BR" Then
                DscParam.DescricaoBR = Item.SubItems(1).Text
            ElseIf Item.Tag = "CN" Then
                DscParam.DescricaoCN = Item.SubItems(1).Text
            ElseIf Item.Tag = "CZ" Then
                DscParam.DescricaoCZ = Item.SubItems(1).Text
            ElseIf Item.Tag = "DE" Then
                DscParam.DescricaoDE = Item.SubItems(1).Text
            ElseIf Item.Tag = "EN" Then
                DscParam.DescricaoEN = Item.SubItems(1).Text
            ElseIf Item.Tag = "ES" Then
                DscParam.DescricaoES = Item.SubItems(1).Text
            ElseIf Item.Tag = "FR" Then
                DscParam.DescricaoFR = Item.SubItems(1).Text
            ElseIf Item.Tag = "HR" Then
                DscParam.DescricaoHR = Item.SubItems(1).Text
            ElseIf Item.Tag = "HU" Then
                DscParam.DescricaoHU = Item.SubItems(1).Text
            ElseIf Item.Tag = "IT" Then
                DscParam.DescricaoIT = Item.SubItems(1).Text
            ElseIf Item.Tag = "NL" Then
                DscParam.DescricaoNL = Item.SubItems(1).Text
            ElseIf Item.Tag = "NO" Then
                DscParam.DescricaoNO = Item.SubItems(1).Text
            ElseIf Item.Tag = "PL" Then
                DscParam.DescricaoPL = Item.SubItems(1).Text
            ElseIf Item.Tag = "RO" Then
                DscParam.DescricaoRO = Item.SubItems(1).Text
            ElseIf Item.Tag = "RU" Then
                DscParam.DescricaoRU = Item.SubItems(1).Text
            ElseIf Item.Tag = "SA" Then
                DscParam.DescricaoSA = Item.SubItems(1).Text
            ElseIf Item.Tag = "SR" Then
                DscParam.DescricaoSR = Item.SubItems(1).Text
            ElseIf Item.Tag = "TH" Then
                DscParam.DescricaoTH = Item.SubItems(1).Text
            ElseIf Item.Tag = "VN" Then
                DscParam.DescricaoVN = Item.SubItems(1).Text
            End If
        Next

    End Sub

End Class
