' Shows a list of records in the LVErro list view, fills it from the first table of DS, and lets
' the user expand or collapse the list, sort it by column and close with OK or Cancel. The
' Carregar methods each read their own column names from DS.Tables(0) into LVErro and count the
' rows in LBRegistos. Form Tag picks the column types used when sorting, and for the Analises
' loader it also picks the count label text. CSErro holds the sort column and order, and these
' survive both reloads and clicks. TamanhoListagem is written by LVErro_SizeChanged and read by
' Detalhes_Click, so the list's height is remembered across a collapse.
Option Explicit On

Imports ObsaRen

Partial Public Class ApagarRegisto
    Inherits System.Windows.Forms.Form

#Region "Eventos"
    ''' <summary>
    ''' This also runs for the resizes made in Detalhes_Click, so the columns are refitted after
    ''' each expand and collapse.
    ''' </summary>
    Private Sub ApagarRegisto_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged
        'redimensionar o listview
        Funções.RedimListView(LVErro)
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a form shown with ShowDialog closes it and hands Cancel to the
    ''' caller, just as OK_Click hands back OK.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancelar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Toggles between a compact form with the list hidden and an expanded form showing the list at
    ''' its last remembered height, using LVErro.Visible as the current state.
    ''' </summary>
    Private Sub Detalhes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Detalhes.Click
        If LVErro.Visible Then
            LBRegistos.Visible = False
            LVErro.Visible = False
            ' Collapse: the minimum width is fixed to the current width and the maximum size to
            ' that width and the minimum height, so the form can be neither stretched nor widened
            ' while collapsed.
            Me.MinimumSize = New Size(Me.Width, Me.MinimumSize.Height)
            Me.MaximumSize = New Size(Me.Width, Me.MinimumSize.Height)
            Detalhes.Image = ImgExpand
        Else
            ' Expand: a maximum size of (0, 0) removes the upper limit, but the minimum width set
            ' on collapse stays in force.
            Me.MaximumSize = New Size(0, 0)
            ' The form is resized while the list is still hidden, so LVErro_SizeChanged ignores
            ' any resize this causes and TamanhoListagem keeps its value; for example a stored
            ' height of 200 gives a form height of 384.
            Me.Size = New Size(Me.Width, TamanhoListagem + 184)
            LBRegistos.Visible = True
            LVErro.Visible = True
            ' The list is made visible before its height is set, so this resize is recorded again
            ' by LVErro_SizeChanged with the same value.
            LVErro.Size = New Size(LVErro.Width, TamanhoListagem)
            Detalhes.Image = ImgCollapse

            'selecionar Primeira Linha para que o tamanho seja o mesmo que o dos outros formularios
            If LVErro.SelectedItems.Count = 0 And LVErro.Items.Count <> 0 Then
                ' This runs only when nothing is selected yet, so a selection the user already
                ' made is kept.
                LVErro.Items(0).Selected = True
                LVErro.Items(0).Focused = True
                LVErro.Items(0).EnsureVisible()
            End If
        End If
        ' Focus goes to Cancelar when ConfirmarResultado is True and to OK otherwise, after both
        ' expanding and collapsing.
        Me.ActiveControl = If(ConfirmarResultado, Cancelar, OK)
    End Sub

    Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Sets the CSErro Data and Numeric flags for the clicked column from the form Tag, then
    ''' toggles or resets the sort order and re-sorts the list.
    ''' </summary>
    Private Sub LVErro_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles LVErro.ColumnClick
        'autorização para ordenar as colunas
        If Me.Tag = "Armazens" Then 'tag => Tabela
            ' Each Tag block is a separate If, and a column that a block does not list leaves Data
            ' and Numeric as the previous click set them; for example, a click on column 3 under
            ' "Armazens" keeps the flags of the column clicked before it.
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = True
            End Select
        End If
        If Me.Tag = "Armazem" Then
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = True
                Case 3
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 4
                    CSErro.Data = False
                    CSErro.Numeric = True
            End Select
        End If
        If Me.Tag = "MestreArtigos" Then
            Select Case e.Column
                Case 0 'Código
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1 'Descrição
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 2 'Unidade
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 3 'Custo
                    CSErro.Data = False
                    CSErro.Numeric = True
            End Select
        End If
        If Me.Tag = "Contratos" Then
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 3
                    CSErro.Data = True
                    CSErro.Numeric = False
            End Select
        End If
        If Me.Tag = "Encomendas" Then
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 3
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 4
                    CSErro.Data = True
                    CSErro.Numeric = False
                Case 5
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 6
                    CSErro.Data = False
                    CSErro.Numeric = True
            End Select
        End If
        ' For these tags every column gets both flags False, whatever column was clicked.
        If Me.Tag = "Fornecedor" Or Me.Tag = "Cliente" Then
            CSErro.Data = False
            CSErro.Numeric = False
        End If
        If Me.Tag = "EntradasArmazem" Then
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = True
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 3
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 4
                    CSErro.Data = False
                    CSErro.Numeric = True
            End Select
        End If
        If Me.Tag = "Funcionario" Then
            CSErro.Data = False
            CSErro.Numeric = False
        End If
        If Me.Tag = "GuiasTransporte" Then
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = True
                Case 1
                    CSErro.Data = True
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 3
                    CSErro.Data = False
                    CSErro.Numeric = False
            End Select
        End If
        ' This block matches every tag beginning with "Analises", such as the AnalisesE, AnalisesO
        ' and AnalisesT used in CarregarAnalises. Unlike the other checks it calls ToString on
        ' Tag, so Tag needs a value by the time any column is clicked.
        If Me.Tag.ToString.StartsWith("Analises") Then
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = True
            End Select
        End If
        If Me.Tag = "Inventarios" Then
            Select Case e.Column
                Case 0
                    CSErro.Data = True
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 3
                    CSErro.Data = False
                    CSErro.Numeric = True
            End Select
        End If
        ' The column layout here is Data, origin type, description, quantity and one more text
        ' column; only the quantity column is numeric.
        If Me.Tag = "MovimentosArtigo" Then
            Select Case e.Column
                Case 0 ' Data
                    CSErro.Data = True
                    CSErro.Numeric = False
                Case 1 ' Tipo de Origem do Movimento
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 2 ' Descrição 
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 3 ' Quantidade
                    CSErro.Data = False
                    CSErro.Numeric = True
                Case 4
                    CSErro.Data = False
                    CSErro.Numeric = False
            End Select
        End If
        If Me.Tag = "Objectos" Then
            CSErro.Data = False
            CSErro.Numeric = False
        End If
        If Me.Tag = "OrcManut" Then
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = True
            End Select
        End If
        If Me.Tag = "Calibra" Then
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 3
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 4
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 5
                    CSErro.Data = True
                    CSErro.Numeric = False
                Case 6
                    CSErro.Data = True
                    CSErro.Numeric = False
                Case 7
                    CSErro.Data = True
                    CSErro.Numeric = False
            End Select
        End If
        If Me.Tag = "Unidade" Then
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = False
                    CSErro.Numeric = True
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = False
            End Select
        End If
        If Me.Tag = "Pedidos" Then
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 3
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 4
                    CSErro.Data = True
                    CSErro.Numeric = False
                Case 5
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 6
                    CSErro.Data = False
                    CSErro.Numeric = False
            End Select
        End If
        If Me.Tag = "PedidosCmp" Then
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 3
                    CSErro.Data = True
                    CSErro.Numeric = False
                Case 4
                    CSErro.Data = False
                    CSErro.Numeric = False
            End Select
        End If
        If Me.Tag = "PedidosMat" Then
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 3
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 4
                    CSErro.Data = True
                    CSErro.Numeric = False
                Case 5
                    CSErro.Data = False
                    CSErro.Numeric = False
            End Select
        End If
        If Me.Tag = "Fichas" Then
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 3
                    CSErro.Data = False
                    CSErro.Numeric = True
                Case 4
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 5
                    CSErro.Data = False
                    CSErro.Numeric = True
                Case 6
                    CSErro.Data = False
                    CSErro.Numeric = True
            End Select
        End If
        If Me.Tag = "Cadap" Then
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = True
                Case 3
                    CSErro.Data = True
                    CSErro.Numeric = False
                Case 4
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 5
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 6
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 7
                    CSErro.Data = False
                    CSErro.Numeric = False
            End Select
        End If
        If Me.Tag = "TransferenciasArmazem" Then
            Select Case e.Column
                Case 0
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 1
                    CSErro.Data = True
                    CSErro.Numeric = False
                Case 2
                    CSErro.Data = False
                    CSErro.Numeric = False
                Case 3
                    CSErro.Data = False
                    CSErro.Numeric = False
            End Select
        End If

        ' Clicking the current sort column flips its order, and clicking another column starts it
        ' ascending; for example, clicking column 2 twice gives ascending then descending, and a
        ' click on column 0 after that gives ascending on column 0.
        If e.Column = CSErro.SortColumn Then
            If CSErro.Order = SortOrder.Ascending Then
                CSErro.Order = SortOrder.Descending
            Else
                CSErro.Order = SortOrder.Ascending
            End If
        Else
            CSErro.SortColumn = e.Column
            CSErro.Order = SortOrder.Ascending
        End If

        ' WinForms already sorts the list when ListViewItemSorter is assigned, and the Sort call
        ' sorts it again when the same sorter object is reassigned.
        Me.LVErro.ListViewItemSorter = CSErro
        Me.LVErro.Sort()

        LVErro.SetSortIcon(CSErro.SortColumn, CSErro.Order)
    End Sub

    ''' <summary>
    ''' The height is stored only while the list is visible, so the resizes made when the list is
    ''' hidden during a collapse do not overwrite the height to restore.
    ''' </summary>
    Private Sub LVErro_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LVErro.SizeChanged
        If LVErro.Visible Then
            'tamanho real da listagem
            TamanhoListagem = LVErro.Height
        End If
    End Sub
#End Region

#Region "Carregar Linhas"
    ''' <summary>
    ''' Fills LVErro with the columns CodAnlInd, DscAnlInd and AnoAnlInd, whose types match the
    ''' "Analises" block in LVErro_ColumnClick, then re-sorts it and sets the count label.
    ''' </summary>
    Public Sub CarregarAnalises()
        Dim Lx As Integer = 0
        Dim Itmx As ListViewItem

        LVErro.Items.Clear()

        'desligar a ordenação coluna
        LVErro.ListViewItemSorter = Nothing
        ' With no table in DS, the list stays empty and the count label is cleared.
        If DS.Tables.Count <> 0 Then
            ' Rows are added one at a time. If a row throws (a missing column or a failed
            ' conversion), the rows before it stay, the rest are dropped and the error is shown.
            Try
                For Lx = 0 To DS.Tables(0).Rows.Count - 1
                    With DS.Tables(0).Rows(Lx)
                        Itmx = New ListViewItem
                        Itmx.Text = If(.IsNull("CodAnlInd"), "", .Item("CodAnlInd"))
                        Itmx.SubItems.Add(If(.IsNull("DscAnlInd"), "", .Item("DscAnlInd")))
                        If Not .IsNull("AnoAnlInd") Then
                            ' The year is padded to four digits, so 987 shows as "0987" and 2024
                            ' is unchanged; a null year gives an empty cell.
                            Itmx.SubItems.Add(Format(.Item("AnoAnlInd"), "0000"))
                        Else
                            Itmx.SubItems.Add("")
                        End If
                        LVErro.Items.Add(Itmx)
                    End With
                Next
            Catch EX As Exception
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = EX.Message
                Erro.ShowDialog()
            End Try
        End If

        'ordenação da coluna
        Me.LVErro.ListViewItemSorter = Me.CSErro
        Me.LVErro.Sort()
        LVErro.SetSortIcon(Me.CSErro.SortColumn, CSErro.Order)

        'redimensionar o listview
        Funções.RedimListView(LVErro)

        ' The label text depends on Tag; another tag starting with "Analises" leaves LBRegistos
        ' with its previous text even when rows exist.
        If LVErro.Items.Count <> 0 Then
            If Me.Tag = "AnalisesE" Then
                LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F1279")
            End If
            If Me.Tag = "AnalisesO" Then
                LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F1289")
            End If
            If Me.Tag = "AnalisesT" Then
                LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F1288")
            End If
        Else
            LBRegistos.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Fills LVErro with code, description and a balance column, matching the "Armazens" sort
    ''' types, where column 2 is numeric.
    ''' </summary>
    Public Sub CarregarArmazens()
        Dim Lx As Integer = 0
        Dim Itmx As ListViewItem

        LVErro.Items.Clear()

        'desligar a ordenação coluna
        LVErro.ListViewItemSorter = Nothing
        If DS.Tables.Count <> 0 Then
            Try
                For Lx = 0 To DS.Tables(0).Rows.Count - 1
                    With DS.Tables(0).Rows(Lx)
                        Itmx = New ListViewItem
                        Itmx.Text = If(.IsNull("CodArmaze"), "", .Item("CodArmaze"))
                        Itmx.SubItems.Add(If(.IsNull("DscArmaze"), "", .Item("DscArmaze")))
                        If Not .IsNull("SldExsArt") Then
                            ' The balance is shown with thousands grouping and two decimals, so
                            ' 1234.5 shows as "1,234.50" under an en-US culture; the separators
                            ' follow the current culture.
                            Itmx.SubItems.Add(CDbl(.Item("SldExsArt")).ToString("#,##0.00"))
                        Else
                            ' A null balance is shown as a formatted zero rather than an empty
                            ' cell, so the numeric sort on this column still sees a number.
                            Itmx.SubItems.Add((0.0.ToString("#,##0.00")))
                        End If
                        LVErro.Items.Add(Itmx)
                    End With
                Next
            Catch EX As Exception
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = EX.Message
                Erro.ShowDialog()
            End Try
        End If

        'ordenação da coluna
        Me.LVErro.ListViewItemSorter = Me.CSErro
        Me.LVErro.Sort()
        LVErro.SetSortIcon(Me.CSErro.SortColumn, CSErro.Order)

        'redimensionar o listview
        Funções.RedimListView(LVErro)

        ' The label is cleared when no rows loaded, either because DS has no table or because the
        ' first row failed.
        If LVErro.Items.Count <> 0 Then
            LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F1941")
        Else
            LBRegistos.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Fills LVErro with code, description, balance, unit and cost, matching the "Armazem" sort
    ''' types with columns 2 and 4 numeric, and gives each row an icon from its inactive flag and
    ''' stock levels.
    ''' </summary>
    Public Sub CarregarArtigosArmazem()
        Dim ListaItens As New List(Of ListViewItem)

        LVErro.Items.Clear()

        'desligar a ordenação coluna
        LVErro.ListViewItemSorter = Nothing

        ' BeginUpdate stops the list from repainting until EndUpdate, which runs after the sort
        ' and column refit. Both calls sit outside the Try, so EndUpdate is reached after a caught
        ' error too.
        LVErro.BeginUpdate()
        If DS.Tables.Count <> 0 Then
            Try
                For Each Registo As DataRow In DS.Tables(0).Rows
                    With Registo
                        Dim ListViewArmazem As New ListViewItem() With {
                            .Text = If(Registo.IsNull("CodArtigo"), "", Registo.Item("CodArtigo"))}
                        ' The description cell comes from DscParam.DscMestreArtigos for the row
                        ' and the current Idioma, not from one column read directly, and
                        ' CarregarArtigosMestreArtigos uses the same call.
                        ListViewArmazem.SubItems.Add(DscParam.DscMestreArtigos(Registo, Idioma, False))

                        ' A null SldExsArt, SitMinArt or StkSegArt counts as 0 both for display
                        ' and for the icon choice below.
                        Dim DblSldExsArt As Double = If(.IsNull("SldExsArt"), 0, .Item("SldExsArt"))
                        ListViewArmazem.SubItems.Add(DblSldExsArt.ToDecimal)

                        Dim DblSitMinArt As Double = If(.IsNull("SitMinArt"), 0, .Item("SitMinArt"))
                        Dim DblStkSegArt As Double = If(.IsNull("StkSegArt"), 0, .Item("StkSegArt"))
                        ListViewArmazem.SubItems.Add(If(.IsNull("UndArtigo"), "", .Item("UndArtigo")))

                        ' Cost is shown with three decimals, so 12.3456 shows as "12.346" and a
                        ' null cost as "0.000".
                        ListViewArmazem.SubItems.Add(CDbl(If(.IsNull("CstMedArt"), 0, .Item("CstMedArt"))).ToString("#,##0.000"))

                        ' Inactive items are greyed and get icon 29 whatever their stock. Active
                        ' items fall through the stock checks in order, and exactly one of them
                        ' applies, so every row ends with an icon.
                        If CBool(If(.IsNull("FlgArtIna"), False, .Item("FlgArtIna"))) Then
                            ListViewArmazem.ForeColor = Color.Gray
                            ListViewArmazem.ImageIndex = 29
                        ElseIf DblSitMinArt = 0 Then
                            ListViewArmazem.ImageIndex = 35
                        ElseIf DblSldExsArt > DblSitMinArt Then
                            ListViewArmazem.ImageIndex = 30
                        ElseIf DblSldExsArt <= DblSitMinArt And DblSldExsArt > DblStkSegArt Then
                            ListViewArmazem.ImageIndex = 31
                        ElseIf DblSldExsArt <= DblStkSegArt Then
                            ListViewArmazem.ImageIndex = 32
                        End If
                        ListaItens.Add(ListViewArmazem)
                    End With
                Next
                ' All rows are added in one call after the loop. If any row throws, the Catch
                ' skips this call, shows the error and the list stays empty.
                LVErro.Items.AddRange(ListaItens.ToArray)
            Catch ex As Exception
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try
        End If

        'ordenação da coluna
        Me.LVErro.ListViewItemSorter = Me.CSErro
        Me.LVErro.Sort()
        LVErro.SetSortIcon(Me.CSErro.SortColumn, CSErro.Order)

        'redimensionar o listview
        Funções.RedimListView(LVErro)
        ' EndUpdate comes after RedimListView, so the list repaints once with its final order and
        ' column widths.
        LVErro.EndUpdate()

        If LVErro.Items.Count <> 0 Then
            LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F0431")
        Else
            LBRegistos.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Fills LVErro with code, description, unit and cost, matching the "MestreArtigos" sort types
    ''' where only column 3 is numeric, and marks inactive items.
    ''' </summary>
    Public Sub CarregarArtigosMestreArtigos()
        Dim ListaItens As New List(Of ListViewItem)

        LVErro.Items.Clear()

        'desligar a ordenação coluna
        LVErro.ListViewItemSorter = Nothing

        LVErro.BeginUpdate()
        If DS.Tables.Count <> 0 Then
            Try
                For Each Registo As DataRow In DS.Tables(0).Rows
                    With Registo
                        Dim ListViewArtigos As New ListViewItem() With {
                            .Text = If(Registo.IsNull("CodArtigo"), "", Registo.Item("CodArtigo"))}
                        ListViewArtigos.SubItems.Add(DscParam.DscMestreArtigos(Registo, Idioma, False))
                        ListViewArtigos.SubItems.Add(If(.IsNull("UndArtigo"), "", .Item("UndArtigo")))
                        ListViewArtigos.SubItems.Add(CDbl(If(.IsNull("CstMedArt"), 0, .Item("CstMedArt"))).ToString("#,##0.000"))
                        ' FlgArtIna is read twice, once for the colour and once for the icon; a
                        ' null flag counts as active, giving normal text colour and icon 2, while
                        ' inactive items get grey text and icon 29.
                        ListViewArtigos.ForeColor = If(CBool((If(.IsNull("FlgArtIna"), False, .Item("FlgArtIna")))), Color.Gray, SystemColors.ControlText)
                        ListViewArtigos.ImageIndex = If(CBool(If(.IsNull("FlgArtIna"), False, .Item("FlgArtIna"))), 29, 2)
                        ListaItens.Add(ListViewArtigos)
                    End With
                Next
                LVErro.Items.AddRange(ListaItens.ToArray)
            Catch ex As Exception
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try
        End If

        'ordenação da coluna
        LVErro.ListViewItemSorter = Me.CSErro
        LVErro.Sort()
        LVErro.SetSortIcon(Me.CSErro.SortColumn, CSErro.Order)

        'redimensionar o listview
        Funções.RedimListView(LVErro)
        LVErro.EndUpdate()

        ' The count label uses the same resource key, F0431, as CarregarArtigosArmazem.
        If LVErro.Items.Count <> 0 Then
            LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F0431")
        Else
            LBRegistos.Text = ""
        End If
    End Sub
#End Region

End Class
