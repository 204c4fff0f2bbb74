' Lets the user set margins and prices on the labour, produced-article and other-service lines of
' a work order before registering the values. Load captions every control, builds the three list
' views with their columns and sorters, fills the three VAT rate controls and calls AbrirFactura
' to fill the lines. Each list line keeps numeric values in subitem Tags and display strings in
' subitem Text, and the apply handlers read the margin and price text boxes' Tags for the stored
' values. The bulk handlers reprice every line that has a numeric cost from that cost and one
' margin, while the Reg handlers copy margin and price onto the first selected line only. Every
' successful apply calls CalcularPrecoTotal, disables the apply buttons it used, enables Gravar
' and disables Imprimir.
Imports ObsaRen

Partial Public Class RegOTFactura
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once when the form opens: captions, list layout and VAT lists are set up first, then
    ''' AbrirFactura fills the lines, and last the buttons are put in their starting state.
    ''' </summary>
    Private Sub RegOTFactura_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The same product from Principal is copied into both Funções and Propriedades before any
        ' of their calls below.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' Every caption comes from LoadString by key. Field labels get a trailing colon, and the
        ' discount and VAT labels get " %:" appended.
        With Funções
            Me.Text = .LoadString("F3423") 'Registar Valores na OT
            Me.TBMaoObra.Text = .LoadString("F0044") 'Mão-de-Obra
            Me.LBCustoMaoObra.Text = .LoadString("F0127") & ":" 'Custo
            Me.LBPrecoMaoObra.Text = .LoadString("F3418") & ":" 'Preço
            Me.LBMargemMaoObraReg.Text = .LoadString("F3424") & ":" 'Registar
            Me.LBMargemMaoObra.Text = .LoadString("F3425") & ":" 'Todas
            Me.AplicarMaoObraReg.Text = .LoadString("F0011") 'Aplicar
            Me.AplicarMaoObra.Text = .LoadString("F0011") 'Aplicar
            Me.LBDescMaoObra.Text = .LoadString("F2715") & " %:" 'Desconto
            Me.LBTXIVAMaoObra.Text = .LoadString("F0138") & " %:" 'IVA a Aplicar
            Me.TBArtigos.Text = .LoadString("F0431") 'Artigos Produzidos
            Me.LBCustoArtigos.Text = .LoadString("F0128") & ":" 'Custo
            Me.LBPrecoArtigos.Text = .LoadString("F2222") & ":" 'Preço
            Me.LBMargemArtigosReg.Text = .LoadString("F3424") & ":" 'Registar
            Me.LBMargemArtigos.Text = .LoadString("F3426") & ":" 'Todos
            Me.AplicarArtigosReg.Text = .LoadString("F0011") 'Aplicar
            Me.AplicarArtigos.Text = .LoadString("F0011") 'Aplicar
            Me.LBDescArtigos.Text = .LoadString("F2715") & " %:" 'Desconto
            Me.LBTXIVAArtigos.Text = .LoadString("F0138") & " %:" 'IVA a Aplicar
            Me.TBOutros.Text = .LoadString("F0674") 'Outros Serviços
            Me.LBCustoOutros.Text = .LoadString("F0128") & ":" 'Custo
            Me.LBPrecoOutros.Text = .LoadString("F2222") & ":" 'Preço
            Me.LBMargemOutrosReg.Text = .LoadString("F3424") & ":" 'Registar
            Me.LBMargemOutros.Text = .LoadString("F3427") & ":" 'Todos
            Me.AplicarOutrosReg.Text = .LoadString("F0011") 'Aplicar
            Me.AplicarOutros.Text = .LoadString("F0011") 'Aplicar
            Me.LBDescOutros.Text = .LoadString("F2715") & " %:" 'Desconto
            Me.LBTXIVAOutros.Text = .LoadString("F0138") & " %:" 'IVA a Aplicar
            Me.TBObs.Text = .LoadString("F0134") 'Observações
            Me.LBCustoTotal.Text = .LoadString("F0128") & ":" 'Custo
            Me.LBPrecoTotal.Text = .LoadString("F2222") & ":" 'Preço
            Me.LBMargemTotal.Text = .LoadString("F3428") & ":" 'Margem
            Me.AplicarTotal.Text = .LoadString("F0011") 'Aplicar
            Me.Imprimir.Text = .LoadString("F0074") 'Imprimir
            Me.Gravar.Text = .LoadString("F3429") 'Registar Valores
            Me.Fechar.Text = .LoadString("F0004") 'Fechar
        End With

        'Mão-de-Obra
        With LVMaoObra
            ' Column positions: 0 labour, 1 time, 2 cost, 3 margin %, 4 price. The labour handlers
            ' address subitems 2, 3 and 4 by these positions, so reordering the columns would make
            ' them read and write the wrong cells.
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0273"), 275, HorizontalAlignment.Left) 'Mão-de-Obra
            .Columns.Add(Funções.LoadString("F0286"), 100, HorizontalAlignment.Right) 'Tempo
            .Columns.Add(Funções.LoadString("F0127"), 100, HorizontalAlignment.Right) 'Custo
            .Columns.Add(Funções.LoadString("F2229") & " (%)", 100, HorizontalAlignment.Right) 'Margem
            .Columns.Add(Funções.LoadString("F3418"), 100, HorizontalAlignment.Right) 'Preço
            ' The sorter is set to ascending order on column 0 with its Data and Numeric flags
            ' off, then attached and applied once. The same pattern repeats for the other two
            ' lists.
            CSMaoObra.Data = False
            CSMaoObra.Numeric = False
            CSMaoObra.Order = SortOrder.Ascending
            CSMaoObra.SortColumn = 0
            .ListViewItemSorter = CSMaoObra
            .Sort()
        End With
        ' Fills the labour VAT rate control. Articles and other services each get their own call
        ' below.
        Funções.CarregarIVACadap(Me.TXIVAMaoObra)

        ' Column positions: 0 article, 1 quantity, 2 PVP, 3 cost, 4 margin %, 5 price. The article
        ' handlers use subitems 3, 4 and 5, one place further right than labour.
        With Me.LVArtigos
            .View = System.Windows.Forms.View.Details
            .Columns.Add(Funções.LoadString("F0045"), 200, HorizontalAlignment.Left) 'Artigo
            .Columns.Add(Funções.LoadString("F1943"), 75, HorizontalAlignment.Left) 'Qtd.
            .Columns.Add(Funções.LoadString("F0192"), 100, HorizontalAlignment.Right) 'PVP
            .Columns.Add(Funções.LoadString("F0128"), 100, HorizontalAlignment.Right) 'Custo
            .Columns.Add(Funções.LoadString("F2229") & " (%)", 100, HorizontalAlignment.Right) 'Margem
            .Columns.Add(Funções.LoadString("F2222"), 100, HorizontalAlignment.Right) 'Preço
            CSArtigos.Data = False
            CSArtigos.Numeric = False
            CSArtigos.Order = SortOrder.Ascending
            CSArtigos.SortColumn = 0
            .ListViewItemSorter = CSArtigos
            .Sort()
        End With
        Funções.CarregarIVACadap(Me.TXIVAArtigos)

        ' Column positions: 0 description, 1 cost, 2 margin %, 3 price. The other-services
        ' handlers use subitems 1, 2 and 3.
        With Me.LVOutros
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0137"), 375, HorizontalAlignment.Left) 'Descricao
            .Columns.Add(Funções.LoadString("F0128"), 100, HorizontalAlignment.Right) 'Custo
            .Columns.Add(Funções.LoadString("F2229") & " (%)", 100, HorizontalAlignment.Right) 'Margem
            .Columns.Add(Funções.LoadString("F2222"), 100, HorizontalAlignment.Right) 'Preço
            CSOutros.Data = False
            CSOutros.Numeric = False
            CSOutros.Order = SortOrder.Ascending
            CSOutros.SortColumn = 0
            .ListViewItemSorter = CSOutros
            .Sort()
        End With
        Funções.CarregarIVACadap(Me.TXIVAOutros)

        'Abrir Artigos da Factura
        AbrirFactura()

        ' All seven apply buttons start disabled once the lines are loaded.
        Me.AplicarMaoObraReg.Enabled = False
        Me.AplicarMaoObra.Enabled = False
        Me.AplicarArtigosReg.Enabled = False
        Me.AplicarArtigos.Enabled = False
        Me.AplicarOutrosReg.Enabled = False
        Me.AplicarOutros.Enabled = False
        Me.AplicarTotal.Enabled = False
        ' Gravar on and Imprimir off is the same state that each successful apply handler leaves
        ' behind.
        Me.Gravar.Enabled = True
        Me.Imprimir.Enabled = False
    End Sub

    ''' <summary>
    ''' Applies one margin to every labour line that has a numeric cost. The margin and price fields
    ''' must both be non-empty and numeric, checked in that order. Each failure shows its message,
    ''' focuses the offending field and blocks the later checks by clearing DadosValidos.
    ''' </summary>
    Private Sub AplicarMaoObra_Click(sender As Object, e As EventArgs) Handles AplicarMaoObra.Click
        Dim DadosValidos As Boolean = True

        If String.IsNullOrEmpty(Me.MargemMaoObra.Text) Then
            MsgBox(Funções.LoadString("F2496"), vbInformation, Funções.LoadString("F0020")) 'Introduza uma Margem!!!
            Me.MargemMaoObra.Focus()
            DadosValidos = False
        End If

        ' And does not short-circuit, so IsNumeric still runs after an earlier failure. The
        ' outcome is unchanged because DadosValidos is already False.
        If DadosValidos And Not IsNumeric(Me.MargemMaoObra.Text) Then
            MsgBox(Funções.LoadString("F2231"), vbExclamation, Funções.LoadString("F0020")) 'A Margem terá que ser um valor numérico!!!
            Me.MargemMaoObra.Focus()
            DadosValidos = False
        End If

        If DadosValidos And String.IsNullOrEmpty(Me.PrecoMaoObra.Text) Then
            MsgBox(Funções.LoadString("F3430"), vbInformation, Funções.LoadString("F0020")) 'Introduza um Preço!!!
            Me.PrecoMaoObra.Focus()
            DadosValidos = False
        End If

        If DadosValidos And Not IsNumeric(Me.PrecoMaoObra.Text) Then
            MsgBox(Funções.LoadString("F2234"), vbExclamation, Funções.LoadString("F0020")) 'O Preço terá que ser um valor numérico!!!
            Me.PrecoMaoObra.Focus()
            DadosValidos = False
        End If

        If DadosValidos Then
            For Each Item As ListViewItem In Me.LVMaoObra.Items
                ' A line whose cost Tag is not numeric is left untouched, margin and price
                ' included.
                If IsNumeric(Item.SubItems(2).Tag) Then
                    ' The stored margin is the text box's Tag, while the shown margin is its Text.
                    ' The price formula below also reads that Tag, so it must hold the numeric
                    ' margin.
                    Item.SubItems(3).Tag = Me.MargemMaoObra.Tag
                    Item.SubItems(3).Text = Me.MargemMaoObra.Text
                    ' Price is cost × (1 + margin/100), floored at zero. A cost of 50 with a
                    ' margin of 20 gives 60. A margin of -150 gives -25, which is stored as 0.
                    Item.SubItems(4).Tag = Math.Max(0.0, CDbl(Item.SubItems(2).Tag) * (1 + CDbl(Me.MargemMaoObra.Tag) / 100))
                    ' The same value is recomputed for display through the ToDecimal extension.
                    ' The Tag keeps the unformatted Double.
                    Item.SubItems(4).Text = Math.Max(0.0, CDbl(Item.SubItems(2).Tag) * (1 + CDbl(Me.MargemMaoObra.Tag) / 100)).ToDecimal
                    ' A selected line copies its new margin and price into the single-line Reg
                    ' fields. The single-line apply button is then disabled because those fields
                    ' now match the line.
                    If Item.Selected Then
                        Me.MargemMaoObraReg.Tag = Item.SubItems(3).Tag
                        Me.MargemMaoObraReg.Text = Item.SubItems(3).Text
                        Me.PrecoMaoObraReg.Tag = Item.SubItems(4).Tag
                        Me.PrecoMaoObraReg.Text = Item.SubItems(4).Text
                        Me.AplicarMaoObraReg.Enabled = False
                    End If
                End If
            Next

            'Cálculo do Preço Total
            CalcularPrecoTotal()

            ' Only the bulk labour button is turned off here. The single-line button is changed
            ' only inside the loop, when a selected line was repriced.
            Me.AplicarMaoObra.Enabled = False
            Me.Gravar.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Writes the Reg margin and price onto the first selected labour line only, after the same
    ''' four validations as the bulk handler.
    ''' </summary>
    Private Sub AplicarMaoObraReg_Click(sender As Object, e As EventArgs) Handles AplicarMaoObraReg.Click
        Dim DadosValidos As Boolean = True

        If String.IsNullOrEmpty(Me.MargemMaoObraReg.Text) Then
            MsgBox(Funções.LoadString("F2496"), vbInformation, Funções.LoadString("F0020")) 'Introduza uma Margem!!!
            Me.MargemMaoObraReg.Focus()
            DadosValidos = False
        End If

        If DadosValidos And Not IsNumeric(Me.MargemMaoObraReg.Text) Then
            MsgBox(Funções.LoadString("F2231"), vbExclamation, Funções.LoadString("F0020")) 'A Margem terá que ser um valor numérico!!!
            Me.MargemMaoObraReg.Focus()
            DadosValidos = False
        End If

        If DadosValidos And String.IsNullOrEmpty(Me.PrecoMaoObraReg.Text) Then
            MsgBox(Funções.LoadString("F3430"), vbInformation, Funções.LoadString("F0020")) 'Introduza um Preço!!!
            Me.PrecoMaoObraReg.Focus()
            DadosValidos = False
        End If

        If DadosValidos And Not IsNumeric(Me.PrecoMaoObraReg.Text) Then
            MsgBox(Funções.LoadString("F2234"), vbExclamation, Funções.LoadString("F0020")) 'O Preço terá que ser um valor numérico!!!
            Me.PrecoMaoObraReg.Focus()
            DadosValidos = False
        End If

        If DadosValidos Then
            ' SelectedItems.Count is used as a Boolean. With zero selected, the select-a-line
            ' message is shown. Any other count goes on with SelectedItems(0), so with several
            ' lines selected only the first one changes.
            If Me.LVMaoObra.SelectedItems.Count Then
                With Me.LVMaoObra.SelectedItems(0)
                    ' Unlike the bulk handler, the price is not recomputed from cost and margin.
                    ' The Reg fields' Tags and Text are copied as they stand, so the stored price
                    ' need not equal cost × (1 + margin/100).
                    .SubItems(3).Tag = Me.MargemMaoObraReg.Tag
                    .SubItems(3).Text = Me.MargemMaoObraReg.Text
                    .SubItems(4).Tag = Me.PrecoMaoObraReg.Tag
                    .SubItems(4).Text = Me.PrecoMaoObraReg.Text
                End With

                'Cálculo do Preço Total
                CalcularPrecoTotal()

                ' A successful single-line apply disables both labour apply buttons.
                Me.AplicarMaoObra.Enabled = False
                Me.AplicarMaoObraReg.Enabled = False
                Me.Gravar.Enabled = True
                Me.Imprimir.Enabled = False
            Else
                ' With no line selected nothing is written, and CalcularPrecoTotal and the button
                ' states are left alone.
                MsgBox(Funções.LoadString("F1008"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Selecione uma Mão-de-Obra!!!
            End If
        End If
    End Sub

    ''' <summary>
    ''' Article version of the bulk apply. It uses the same checks and formula, but its own message
    ''' keys for the price checks, and cost, margin and price sit in subitems 3, 4 and 5.
    ''' </summary>
    Private Sub AplicarArtigos_Click(sender As Object, e As EventArgs) Handles AplicarArtigos.Click
        Dim DadosValidos As Boolean = True

        If String.IsNullOrEmpty(Me.MargemArtigos.Text) Then
            MsgBox(Funções.LoadString("F2496"), vbInformation, Funções.LoadString("F0020")) 'Introduza uma Margem!!!
            Me.MargemArtigos.Focus()
            DadosValidos = False
        End If

        If DadosValidos And Not IsNumeric(Me.MargemArtigos.Text) Then
            MsgBox(Funções.LoadString("F2231"), vbExclamation, Funções.LoadString("F0020")) 'A Margem terá que ser um valor numérico!!!
            Me.MargemArtigos.Focus()
            DadosValidos = False
        End If

        If DadosValidos And String.IsNullOrEmpty(Me.PrecoArtigos.Text) Then
            MsgBox(Funções.LoadString("F3431"), vbInformation, Funções.LoadString("F0020")) 'Introduza um Preço!!!
            Me.PrecoArtigos.Focus()
            DadosValidos = False
        End If

        If DadosValidos And Not IsNumeric(Me.PrecoArtigos.Text) Then
            MsgBox(Funções.LoadString("F2235"), vbExclamation, Funções.LoadString("F0020")) 'O Preço terá que ser um valor numérico!!!
            Me.PrecoArtigos.Focus()
            DadosValidos = False
        End If

        If DadosValidos Then
            For Each Item As ListViewItem In Me.LVArtigos.Items
                ' Lines without a numeric cost Tag are skipped.
                If IsNumeric(Item.SubItems(3).Tag) Then
                    Item.SubItems(4).Tag = Me.MargemArtigos.Tag
                    Item.SubItems(4).Text = Me.MargemArtigos.Text
                    ' An article costing 12.5 with a margin of 40 gets a price of 12.5 × 1.4 =
                    ' 17.5. Any negative result is stored as 0.
                    Item.SubItems(5).Tag = Math.Max(0.0, CDbl(Item.SubItems(3).Tag) * (1 + CDbl(Me.MargemArtigos.Tag) / 100))
                    Item.SubItems(5).Text = Math.Max(0.0, CDbl(Item.SubItems(3).Tag) * (1 + CDbl(Me.MargemArtigos.Tag) / 100)).ToDecimal
                    ' The selected article's new values are mirrored into the Reg fields, and its
                    ' single-line apply button is disabled.
                    If Item.Selected Then
                        Me.MargemArtigosReg.Tag = Item.SubItems(4).Tag
                        Me.MargemArtigosReg.Text = Item.SubItems(4).Text
                        Me.PrecoArtigosReg.Tag = Item.SubItems(5).Tag
                        Me.PrecoArtigosReg.Text = Item.SubItems(5).Text
                        Me.AplicarArtigosReg.Enabled = False
                    End If
                End If
            Next

            'Cálculo do Preço Total
            CalcularPrecoTotal()

            ' Only the bulk articles button is turned off. Gravar is enabled again and Imprimir is
            ' disabled, as after every change.
            Me.AplicarArtigos.Enabled = False
            Me.Gravar.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Single-line article apply. It copies the Reg margin and price to subitems 4 and 5 of the
    ''' first selected article without recomputing from cost.
    ''' </summary>
    Private Sub AplicarArtigosReg_Click(sender As Object, e As EventArgs) Handles AplicarArtigosReg.Click
        Dim DadosValidos As Boolean = True

        If String.IsNullOrEmpty(Me.MargemArtigosReg.Text) Then
            MsgBox(Funções.LoadString("F2496"), vbInformation, Funções.LoadString("F0020")) 'Introduza uma Margem!!!
            Me.MargemArtigosReg.Focus()
            DadosValidos = False
        End If

        If DadosValidos And Not IsNumeric(Me.MargemArtigosReg.Text) Then
            MsgBox(Funções.LoadString("F2231"), vbExclamation, Funções.LoadString("F0020")) 'A Margem terá que ser um valor numérico!!!
            Me.MargemArtigosReg.Focus()
            DadosValidos = False
        End If

        If DadosValidos And String.IsNullOrEmpty(Me.PrecoArtigosReg.Text) Then
            MsgBox(Funções.LoadString("F3431"), vbInformation, Funções.LoadString("F0020")) 'Introduza um Preço!!!
            Me.PrecoArtigosReg.Focus()
            DadosValidos = False
        End If

        If DadosValidos And Not IsNumeric(Me.PrecoArtigosReg.Text) Then
            MsgBox(Funções.LoadString("F2235"), vbExclamation, Funções.LoadString("F0020")) 'O Preço terá que ser um valor numérico!!!
            Me.PrecoArtigosReg.Focus()
            DadosValidos = False
        End If

        If DadosValidos Then
            ' A nonzero selection count counts as True. Only SelectedItems(0) is changed even when
            ' more lines are selected.
            If Me.LVArtigos.SelectedItems.Count Then
                With Me.LVArtigos.SelectedItems(0)
                    .SubItems(4).Tag = Me.MargemArtigosReg.Tag
                    .SubItems(4).Text = Me.MargemArtigosReg.Text
                    ' The price Tag and Text come straight from the Reg price box, so the total
                    ' computed next uses the typed price.
                    .SubItems(5).Tag = Me.PrecoArtigosReg.Tag
                    .SubItems(5).Text = Me.PrecoArtigosReg.Text
                End With

                'Cálculo do Preço Total
                CalcularPrecoTotal()

                Me.AplicarArtigos.Enabled = False
                Me.AplicarArtigosReg.Enabled = False
                Me.Gravar.Enabled = True
                Me.Imprimir.Enabled = False
            Else
                MsgBox(Funções.LoadString("F1009"), vbInformation, Funções.LoadString("F0020")) 'Selecione um Artigo!!!
            End If
        End If
    End Sub

    ''' <summary>
    ''' Bulk apply for other services. It reads cost from subitem 1 and writes the margin to subitem
    ''' 2 and the price to subitem 3.
    ''' </summary>
    Private Sub AplicarOutros_Click(sender As Object, e As EventArgs) Handles AplicarOutros.Click
        Dim DadosValidos As Boolean = True

        If String.IsNullOrEmpty(Me.MargemOutros.Text) Then
            MsgBox(Funções.LoadString("F2496"), vbInformation, Funções.LoadString("F0020")) 'Introduza uma Margem!!!
            Me.MargemOutros.Focus()
            DadosValidos = False
        End If

        If DadosValidos And Not IsNumeric(Me.MargemOutros.Text) Then
            MsgBox(Funções.LoadString("F2231"), vbExclamation, Funções.LoadString("F0020")) 'A Margem terá que ser um valor numérico!!!
            Me.MargemOutros.Focus()
            DadosValidos = False
        End If

        If DadosValidos And String.IsNullOrEmpty(Me.PrecoOutros.Text) Then
            MsgBox(Funções.LoadString("F3432"), vbInformation, Funções.LoadString("F0020")) 'Introduza um Preço!!!
            Me.PrecoOutros.Focus()
            DadosValidos = False
        End If

        If DadosValidos And Not IsNumeric(Me.PrecoOutros.Text) Then
            MsgBox(Funções.LoadString("F2236"), vbExclamation, Funções.LoadString("F0020")) 'O Preço terá que ser um valor numérico!!!
            Me.PrecoOutros.Focus()
            DadosValidos = False
        End If

        If DadosValidos Then
            For Each Item As ListViewItem In Me.LVOutros.Items
                ' A service line without a numeric cost Tag keeps its existing margin and price.
                If IsNumeric(Item.SubItems(1).Tag) Then
                    Item.SubItems(2).Tag = Me.MargemOutros.Tag
                    Item.SubItems(2).Text = Me.MargemOutros.Text
                    ' A cost of 200 with a margin of 0 keeps a price of 200. A margin of -100
                    ' gives exactly 0, and any lower margin is clamped to 0.
                    Item.SubItems(3).Tag = Math.Max(0.0, CDbl(Item.SubItems(1).Tag) * (1 + CDbl(Me.MargemOutros.Tag) / 100))
                    Item.SubItems(3).Text = Math.Max(0.0, CDbl(Item.SubItems(1).Tag) * (1 + CDbl(Me.MargemOutros.Tag) / 100)).ToDecimal
                    ' When the repriced line is the selected one, its values go into the Reg
                    ' fields and the single-line button is disabled.
                    If Item.Selected Then
                        Me.MargemOutrosReg.Tag = Item.SubItems(2).Tag
                        Me.MargemOutrosReg.Text = Item.SubItems(2).Text
                        Me.PrecoOutrosReg.Tag = Item.SubItems(3).Tag
                        Me.PrecoOutrosReg.Text = Item.SubItems(3).Text
                        Me.AplicarOutrosReg.Enabled = False
                    End If
                End If
            Next

            'Cálculo do Preço Total
            CalcularPrecoTotal()

            Me.AplicarOutros.Enabled = False
            Me.Gravar.Enabled = True
            Me.Imprimir.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Single-line apply for other services. It writes the Reg margin and price to subitems 2 and 3
    ''' of the first selected line after the usual four checks.
    ''' </summary>
    Private Sub AplicarOutrosReg_Click(sender As Object, e As EventArgs) Handles AplicarOutrosReg.Click
        Dim DadosValidos As Boolean = True

        If String.IsNullOrEmpty(Me.MargemOutrosReg.Text) Then
            MsgBox(Funções.LoadString("F2496"), vbInformation, Funções.LoadString("F0020")) 'Introduza uma Margem!!!
            Me.MargemOutrosReg.Focus()
            DadosValidos = False
        End If

        If DadosValidos And Not IsNumeric(Me.MargemOutrosReg.Text) Then
            MsgBox(Funções.LoadString("F2231"), vbExclamation, Funções.LoadString("F0020")) 'A Margem terá que ser um valor numérico!!!
            Me.MargemOutrosReg.Focus()
            DadosValidos = False
        End If

        If DadosValidos And String.IsNullOrEmpty(Me.PrecoOutrosReg.Text) Then
            MsgBox(Funções.LoadString("F3432"), vbInformation, Funções.LoadString("F0020")) 'Introduza um Preço!!!
            Me.PrecoOutrosReg.Focus()
            DadosValidos = False
        End If

        If DadosValidos And Not IsNumeric(Me.PrecoOutrosReg.Text) Then
            MsgBox(Funções.LoadString("F2236"), vbExclamation, Funções.LoadString("F0020")) 'O Preço terá que ser um valor numérico!!!
            Me.PrecoOutrosReg.Focus()
            DadosValidos = False
        End If

        If DadosValidos Then
            ' Count is used as a Boolean here too: zero shows the select-a-service message, and
            ' any other count edits only the first selected line.
            If Me.LVOutros.SelectedItems.Count Then
                With Me.LVOutros.SelectedItems(0)
                    .SubItems(2).Tag = Me.MargemOutrosReg.Tag
                    .SubItems(2).Text = Me.MargemOutrosReg.Text
                    ' Margin and price are copied independently, so the price is whatever the Reg
                    ' price box holds, not cost plus margin.
                    .SubItems(3).Tag = Me.PrecoOutrosReg.Tag
                    .SubItems(3).Text = Me.PrecoOutrosReg.Text
                End With

                'Cálculo do Preço Total
                CalcularPrecoTotal()

                ' Both other-services apply buttons end disabled, and Imprimir is turned off until
                ' the next change of state.
                Me.AplicarOutros.Enabled = False
                Me.AplicarOutrosReg.Enabled = False
                Me.Gravar.Enabled = True
                Me.Imprimir.Enabled = False
            Else
                ' With no service line selected nothing changes, including the totals and the
                ' button states.
                MsgBox(Funções.LoadString("F0792"), vbInformation, Funções.LoadString("F0020")) 'Selecione um Serviço!!!
            End If
        End If
    End Sub

End Class
