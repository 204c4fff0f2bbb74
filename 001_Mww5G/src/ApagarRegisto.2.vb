' Sets up one list window for many kinds of records, choosing the layout from the string held in
' the form's Tag when the form loads. The load handler first hides LBRegistos and LVErro, sizes
' the window and fills the captions through Funções.LoadString. It then uses ConfirmarResultado to
' decide whether OK or Cancelar is the default button. Next it matches Tag against fixed names,
' clears LVErro, adds that kind's columns and sets the CSErro sorter's Data, Numeric, SortColumn
' and Order fields. Only then does it call the matching Carregar method, so each loader runs
' against a list whose header and sort settings are already in place. If no name matches, LVErro
' is left untouched and no loader runs.
Partial Public Class ApagarRegisto
    Inherits System.Windows.Forms.Form


#Region "Load"

    ''' <summary>
    ''' Each If is tested on its own rather than in an ElseIf chain. The exact names are all
    ''' different, and none of them starts with "Analises", so at most one block runs per load.
    ''' Fornecedor and Cliente share one block.
    ''' </summary>
    Private Sub ApagarRegisto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Both controls start hidden, and nothing in this handler makes either of them visible
        ' again.
        LBRegistos.Visible = False
        LVErro.Visible = False
        ' With ConfirmarResultado True, pressing Enter clicks Cancelar rather than OK, so a
        ' confirmation needs a deliberate click on OK. Otherwise OK is the default.
        Me.AcceptButton = If(ConfirmarResultado, Cancelar, OK)

        ' The width is kept and the height comes from the hidden LVErro. For example, a list 300
        ' pixels tall gives a window 260 pixels tall.
        MyBase.Size = New System.Drawing.Size(MyBase.Width, LVErro.Height - 40)
        ' This runs after the resize above, so the new height is applied before MaximumSize is
        ' tied to the current MinimumSize.
        Me.MaximumSize = Me.MinimumSize

        ' Every caption is looked up by key rather than written as a literal, so the text shown
        ' depends on the strings Funções has loaded.
        With Funções
            MyBase.Text = .LoadString("F0020")
            Detalhes.Text = .LoadString("F1112")
            ' The OK caption key follows ConfirmarResultado, matching the default-button choice
            ' made above.
            OK.Text = .LoadString(If(ConfirmarResultado, "F0067", "F0075"))
            Cancelar.Text = .LoadString("F0068")
        End With

        ' Without confirmation only one button is shown. OK moves into Cancelar's place, so no gap
        ' is left where the hidden button was.
        If ConfirmarResultado = False Then
            Cancelar.Visible = False
            OK.Location = Cancelar.Location
        End If

        ' This layout has three columns, 700 pixels in all (100 + 450 + 150), and only the last
        ' one is right-aligned.
        If Me.Tag = "Armazens" Then
            With LVErro
                ' ListView.Clear removes every item and every column header, so the columns added
                ' below replace any set left by the designer.
                .Clear()

                ' Alignment is assigned twice, and the SnapToGrid value set below is the one left
                ' in effect. All three image lists are emptied, so rows in this layout draw
                ' without icons.
                .Alignment = ListViewAlignment.Left
                .SmallImageList = Nothing
                .StateImageList = Nothing
                .LargeImageList = Nothing
                .Alignment = ListViewAlignment.SnapToGrid
                .View = View.Details

                ' Add three columns.
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 450, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F1951"), 150, HorizontalAlignment.Right)
            End With
            ' SortColumn is not assigned in this block, so the sorter keeps whatever column it
            ' already held. Only Data, Numeric and Order are reset here.
            CSErro.Data = False
            CSErro.Numeric = False
            CSErro.Order = SortOrder.Ascending
            CarregarArmazens()
        End If

        ' This layout has five columns: 120 + 300 + 120 + 55 + 100, which is 695 pixels.
        If Me.Tag = "Armazem" Then
            With LVErro
                .Clear()


                .View = View.Details

                .Columns.Add(Funções.LoadString("F0181"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 300, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F1951"), 120, HorizontalAlignment.Right)
                .Columns.Add(Funções.LoadString("F0166"), 55, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0200"), 100, HorizontalAlignment.Right)

                ' Rows in this layout can show icons from ImageList7, unlike the blocks that set
                ' the image lists to Nothing.
                .SmallImageList = ImageList7
            End With
            CSErro.Data = False
            CSErro.Numeric = False
            ' The initial sort is on the first column (index 0), ascending, with both Data and
            ' Numeric off.
            CSErro.SortColumn = 0
            CSErro.Order = SortOrder.Ascending
            CarregarArtigosArmazem()
        End If

        ' This is the previous layout without its third column. The second column widens to 420,
        ' giving the same 695-pixel total (120 + 420 + 55 + 100).
        If Me.Tag = "MestreArtigos" Then
            With LVErro
                .Clear()


                .View = View.Details

                .Columns.Add(Funções.LoadString("F0181"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 420, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0166"), 55, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0200"), 100, HorizontalAlignment.Right)

                .SmallImageList = ImageList7
            End With
            CSErro.Data = False
            CSErro.Numeric = False
            CSErro.SortColumn = 0
            CSErro.Order = SortOrder.Ascending
            CarregarArtigosMestreArtigos()
        End If

        ' This follows the same setup as the Armazens block, but the third column is left-aligned
        ' and SortColumn is set explicitly to 0. The total width is 690 pixels.
        If Me.Tag = "BiblioPlanManut" Then
            With LVErro
                .Clear()

                .Alignment = ListViewAlignment.Left
                .SmallImageList = Nothing
                .StateImageList = Nothing
                .LargeImageList = Nothing
                .Alignment = ListViewAlignment.SnapToGrid
                .View = View.Details

                ' Add three columns.
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 330, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0551"), 260, HorizontalAlignment.Left)
            End With
            CSErro.Data = False
            CSErro.Numeric = False
            CSErro.SortColumn = 0
            CSErro.Order = SortOrder.Ascending
            CarregarBiblioPlanManut()
        End If

        ' This layout has four left-aligned columns and keeps the image lists unchanged.
        If Me.Tag = "Contratos" Then
            With LVErro
                .Clear()


                .View = View.Details

                .Columns.Add(Funções.LoadString("F0181"), 105, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 225, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0105"), 225, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0124"), 140, HorizontalAlignment.Left)

            End With
            ' SortColumn is zero-based, so 3 means the sort starts on the fourth header added
            ' above, the 140-pixel column loaded from key F0124, with Data set True.
            CSErro.Data = True
            CSErro.Numeric = False
            CSErro.SortColumn = 3
            CSErro.Order = SortOrder.Ascending
            CarregarContratos()
        End If

        ' Seven columns are added, and the last three are right-aligned.
        If Me.Tag = "Gastos" Then
            With LVErro

                .Clear()

                .View = View.Details

                .Columns.Add(Funções.LoadString("F0136"), 95, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0104"), 80, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0013"), 80, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 170, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0422"), 90, HorizontalAlignment.Right)
                .Columns.Add(Funções.LoadString("F0423"), 90, HorizontalAlignment.Right)
                .Columns.Add(Funções.LoadString("F0424"), 90, HorizontalAlignment.Right)

            End With
            CSErro.Data = True
            CSErro.Numeric = False
            ' Index 1 is the second header, the one loaded from key F0104. Most blocks that set
            ' Data True sort on the column carrying that same key.
            CSErro.SortColumn = 1
            CSErro.Order = SortOrder.Ascending
            CarregarDocumentosCusto()
        End If


        ' This layout has seven columns and uses ImageList7 for row icons.
        If Me.Tag = "Encomendas" Then
            With LVErro
                .Clear()


                .View = View.Details

                .Columns.Add(Funções.LoadString("F2688"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 150, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0013"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0095"), 150, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0104"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F1808"), 70, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0103"), 100, HorizontalAlignment.Right)

                .SmallImageList = ImageList7
            End With
            CSErro.Data = True
            CSErro.Numeric = False
            ' Index 4 is the fifth header added above, again the column loaded from key F0104.
            CSErro.SortColumn = 4
            CSErro.Order = SortOrder.Ascending
            CarregarEncomendas()
        End If

        ' Either Tag value gives the same seven columns and the same call to CarregarEntidades.
        If Me.Tag = "Fornecedor" Or Me.Tag = "Cliente" Then
            With LVErro
                .Clear()

                .Alignment = ListViewAlignment.Left
                .SmallImageList = Nothing
                .StateImageList = Nothing
                .LargeImageList = Nothing
                .Alignment = ListViewAlignment.SnapToGrid
                .View = View.Details

                .Columns.Add(Funções.LoadString("F0181"), 70, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0294"), 135, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0260"), 90, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0272"), 110, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0261"), 90, HorizontalAlignment.Right)
                .Columns.Add(Funções.LoadString("F0266"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0268"), 100, HorizontalAlignment.Left)
            End With
            CSErro.Data = False
            CSErro.Numeric = False
            ' Sorting starts on the second column (index 1, key F0294), with Data off.
            CSErro.SortColumn = 1
            CSErro.Order = SortOrder.Ascending
            CarregarEntidades()
        End If

        ' This layout has five columns, and the last one is right-aligned.
        If Me.Tag = "EntradasArmazem" Then
            With LVErro
                .Clear()

                .View = View.Details

                .Columns.Add(Funções.LoadString("F0136"), 140, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0104"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0013"), 130, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 225, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0103"), 100, HorizontalAlignment.Right)

            End With
            CSErro.Data = True
            CSErro.Numeric = False
            ' Index 1 is the 100-pixel column loaded from key F0104.
            CSErro.SortColumn = 1
            CSErro.Order = SortOrder.Ascending
            CarregarEntradasArmazem()
        End If

        ' This layout has three columns. The sort starts on the second one, with Data off.
        If Me.Tag = "Funcionario" Then
            With LVErro
                .Clear()


                .View = View.Details

                ' Add three columns.
                .Columns.Add(Funções.LoadString("F0181"), 95, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0298"), 300, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0273"), 300, HorizontalAlignment.Left)

            End With
            CSErro.Data = False
            CSErro.Numeric = False
            CSErro.SortColumn = 1
            CSErro.Order = SortOrder.Ascending
            CarregarFuncionarios()
        End If

        ' This is the only block that starts in descending order.
        If Me.Tag = "GuiasTransporte" Then
            With LVErro

                .Clear()

                .Alignment = ListViewAlignment.Left
                .SmallImageList = Nothing
                .StateImageList = Nothing
                .LargeImageList = Nothing
                .Alignment = ListViewAlignment.SnapToGrid
                .View = View.Details

                .Columns.Add(Funções.LoadString("F0926"), 90, HorizontalAlignment.Right)
                .Columns.Add(Funções.LoadString("F0104"), 120, HorizontalAlignment.Left)
                ' This header is built from two looked-up strings joined by " / ".
                .Columns.Add(Funções.LoadString("F0013") & " / " & Funções.LoadString("F0053"), 365, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0709"), 120, HorizontalAlignment.Left)
            End With
            CSErro.Data = True
            CSErro.Numeric = False
            CSErro.SortColumn = 1
            ' With Data True on index 1 (key F0104), the initial order runs from the highest value
            ' down.
            CSErro.Order = SortOrder.Descending
            CarregarGuiasTransporte()
        End If

        ' Tag is matched by prefix rather than equality, so any Tag that begins with "Analises"
        ' lands here. Tag is converted with ToString before the test.
        If Me.Tag.ToString.StartsWith("Analises") Then
            With LVErro
                .Clear()

                .Alignment = ListViewAlignment.Left
                .SmallImageList = Nothing
                .StateImageList = Nothing
                .LargeImageList = Nothing
                .Alignment = ListViewAlignment.SnapToGrid
                .View = View.Details

                ' Add three columns.
                .Columns.Add(Funções.LoadString("F0181"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 500, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0556"), 75, HorizontalAlignment.Right)
            End With
            CSErro.Data = False
            CSErro.Numeric = False
            CSErro.SortColumn = 0
            CSErro.Order = SortOrder.Ascending
            CarregarAnalises()
        End If

        ' This layout has four columns, and the first one carries key F0104.
        If Me.Tag = "Inventarios" Then
            With LVErro
                .Clear()

                .View = View.Details

                .Columns.Add(Funções.LoadString("F0104"), 130, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0181"), 150, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 280, HorizontalAlignment.Left)
                ' A literal " %" is appended after the looked-up header text.
                .Columns.Add(Funções.LoadString("F0996") & " %", 135, HorizontalAlignment.Right)

            End With
            CSErro.Data = True
            CSErro.Numeric = False
            ' Index 0 is the F0104 column, since in this layout it is added first.
            CSErro.SortColumn = 0
            CSErro.Order = SortOrder.Ascending
            CarregarInventarios()
        End If

        ' This layout has five columns. The first one (F0104) is the initial sort key, with Data
        ' True.
        If Me.Tag = "MovimentosArtigo" Then
            With LVErro
                .Clear()

                .View = View.Details

                .Columns.Add(Funções.LoadString("F0104"), 115, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F2133"), 150, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 300, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0192"), 90, HorizontalAlignment.Right)
                .Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)

            End With
            CSErro.Data = True
            CSErro.Numeric = False
            CSErro.SortColumn = 0
            CSErro.Order = SortOrder.Ascending
            CarregarMovimentosArtigo()
        End If

        ' This layout has four columns and uses ImageList7 for row icons.
        If Me.Tag = "Objectos" Then
            With LVErro
                .Clear()


                .View = View.Details

                ' The first and third header keys depend on Principal.Produto: one pair of keys
                ' applies when it equals either of the two listed values, and another pair applies
                ' otherwise. The second and fourth headers are fixed.
                .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 95, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 200, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0426")), 200, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0105"), 200, HorizontalAlignment.Left)

                .SmallImageList = ImageList7
            End With
            CSErro.Data = False
            CSErro.Numeric = False
            CSErro.SortColumn = 0
            CSErro.Order = SortOrder.Ascending
            CarregarObjectos()
        End If

        ' This uses the same three-column shape as the Armazens block, with a different key on the
        ' right-aligned third column.
        If Me.Tag = "OrcManut" Then
            With LVErro
                .Clear()

                .Alignment = ListViewAlignment.Left
                .SmallImageList = Nothing
                .StateImageList = Nothing
                .LargeImageList = Nothing
                .Alignment = ListViewAlignment.SnapToGrid
                .View = View.Details

                ' Add three columns.
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 450, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F2216"), 150, HorizontalAlignment.Right)

            End With
            ' As in the Armazens block, SortColumn is left as the sorter already had it.
            CSErro.Data = False
            CSErro.Numeric = False
            CSErro.Order = SortOrder.Ascending
            CarregarOrcamentos()
        End If


        ' This layout has eight columns, all left-aligned, and row icons come from ImageList7.
        If Me.Tag = "Calibra" Then
            With LVErro
                .Clear()


                .View = View.Details

                .Columns.Add(Funções.LoadString("F0050"), 90, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0105"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0755"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0095"), 90, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0417"), 85, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0123"), 85, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0124"), 85, HorizontalAlignment.Left)

                .SmallImageList = ImageList7
            End With
            CSErro.Data = True
            CSErro.Numeric = False
            ' Index 5 is the sixth header, the one loaded from key F0417.
            CSErro.SortColumn = 5
            CSErro.Order = SortOrder.Ascending
            CarregarOT()
        End If

        ' Here the widest column (480 pixels) comes first. The code column (key F0181) is moved to
        ' the end.
        If Me.Tag = "Unidade" Then
            With LVErro
                .Clear()

                .Alignment = ListViewAlignment.Left
                .SmallImageList = Nothing
                .StateImageList = Nothing
                .LargeImageList = Nothing
                .Alignment = ListViewAlignment.SnapToGrid
                .View = View.Details

                ' Add three columns.
                .Columns.Add(Funções.LoadString("F0105"), 480, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0556"), 75, HorizontalAlignment.Right)
                .Columns.Add(Funções.LoadString("F0181"), 140, HorizontalAlignment.Left)
            End With
            CSErro.Data = False
            CSErro.Numeric = False
            ' Index 0 sorts on the 480-pixel first column, with Data off.
            CSErro.SortColumn = 0
            CSErro.Order = SortOrder.Ascending
            CarregarParametros()
        End If

        ' This layout has seven left-aligned columns.
        If Me.Tag = "Pedidos" Then
            With LVErro
                .Clear()

                .View = View.Details

                .Columns.Add(Funções.LoadString("F0925"), 70, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0122"), 80, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F1663"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0105"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F1664"), 110, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0928"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0095"), 100, HorizontalAlignment.Left)
            End With
            CSErro.Data = True
            CSErro.Numeric = False
            ' Index 4 is the fifth header, the one loaded from key F1664.
            CSErro.SortColumn = 4
            CSErro.Order = SortOrder.Ascending
            CarregarPedidosMan()
        End If

        ' This layout has five left-aligned columns, 680 pixels in all.
        If Me.Tag = "PedidosCmp" Then
            With LVErro
                .Clear()

                .View = View.Details

                .Columns.Add(Funções.LoadString("F3182"), 80, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0122"), 160, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F1663"), 200, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F3282"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0095"), 120, HorizontalAlignment.Left)
            End With
            CSErro.Data = True
            CSErro.Numeric = False
            ' Index 3 is the fourth header, the one loaded from key F3282.
            CSErro.SortColumn = 3
            CSErro.Order = SortOrder.Ascending
            CarregarPedidosCmp()
        End If

        ' This layout has six left-aligned columns.
        If Me.Tag = "PedidosMat" Then
            With LVErro
                .Clear()

                .View = View.Details

                .Columns.Add(Funções.LoadString("F3182"), 80, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0122"), 80, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F1663"), 150, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0105"), 150, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F3183"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0095"), 100, HorizontalAlignment.Left)
            End With
            CSErro.Data = True
            CSErro.Numeric = False
            ' Index 4 is the fifth header, the one loaded from key F3183.
            CSErro.SortColumn = 4
            CSErro.Order = SortOrder.Ascending
            CarregarPedidosMat()
        End If

        ' This layout has seven columns, three of them right-aligned.
        If Me.Tag = "Fichas" Then
            With LVErro
                .Clear()

                .Alignment = ListViewAlignment.Left
                .SmallImageList = Nothing
                .StateImageList = Nothing
                .LargeImageList = Nothing
                .Alignment = ListViewAlignment.SnapToGrid
                .View = View.Details

                ' Both branches add identical columns with identical widths, except for the first
                ' header key, so only the first column title varies with Principal.Produto.
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    .Columns.Add(Funções.LoadString("F0617"), 90, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0181"), 90, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0137"), 175, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0296"), 60, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F0297"), 130, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0286"), 60, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F0128"), 90, HorizontalAlignment.Right)
                Else
                    .Columns.Add(Funções.LoadString("F0051"), 90, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0181"), 90, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0137"), 175, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0296"), 60, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F0297"), 130, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0286"), 60, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F0128"), 90, HorizontalAlignment.Right)
                End If

            End With
            ' Sorting starts on the first column, whose key is the one chosen by the product test
            ' above.
            CSErro.Data = False
            CSErro.Numeric = False
            CSErro.SortColumn = 0
            CSErro.Order = SortOrder.Ascending
            CarregarPlanosManutenção()
        End If

        ' This layout has eight columns. Only the third one (key F0103) is right-aligned.
        If Me.Tag = "Cadap" Then
            With LVErro
                .Clear()

                .View = View.Details

                .Columns.Add(Funções.LoadString("F0069"), 80, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0102"), 185, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0103"), 70, HorizontalAlignment.Right)
                .Columns.Add(Funções.LoadString("F0104"), 80, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0050"), 70, HorizontalAlignment.Left)
                ' The sixth header key depends on Principal.Produto in the same way as in the
                ' Objectos block.
                .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 70, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0105"), 70, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0054"), 70, HorizontalAlignment.Left)

            End With
            CSErro.Data = True
            CSErro.Numeric = False
            ' Index 3 is the fourth header, the one loaded from key F0104.
            CSErro.SortColumn = 3
            CSErro.Order = SortOrder.Ascending
            CarregarRegistos()
        End If

        ' This layout has three columns. The sort starts on the second one (key F0104), with Data
        ' True.
        If Me.Tag = "TempoFunc" Then

            With LVErro
                .Clear()

                .View = View.Details

                ' Add three columns.
                .Columns.Add(Funções.LoadString("F0105"), 400, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0104"), 95, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F1453"), 200, HorizontalAlignment.Left)
            End With
            CSErro.Data = True
            CSErro.Numeric = False
            CSErro.SortColumn = 1
            CSErro.Order = SortOrder.Ascending
            CarregarTempos()

        End If


        ' This layout has five left-aligned columns. The sort starts on index 1 (key F0104), with
        ' Data True.
        If Me.Tag = "TransferenciasArmazem" Then
            With LVErro
                .Clear()

                .View = View.Details

                .Columns.Add(Funções.LoadString("F0136"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0104"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F2113"), 130, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0908"), 135, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0137"), 230, HorizontalAlignment.Left)
            End With
            CSErro.Data = True
            CSErro.Numeric = False
            CSErro.SortColumn = 1
            CSErro.Order = SortOrder.Ascending
            CarregarTransferenciasArmazem()

        End If


        ' Focus goes to the same button that was chosen as AcceptButton. With confirmation, the
        ' cursor therefore starts on Cancelar. This is set after whichever loader ran.
        Me.ActiveControl = If(ConfirmarResultado, Cancelar, OK)

    End Sub

#End Region

End Class
