' Sets up a print-options dialog whose captions, grouping lists and layout depend on the string in
' the form's Tag and on the product code in Principal.Produto. On load, the product code is copied
' into Funções and Propriedades and the shared captions are filled through Funções.LoadString.
' Then at most one Tag-specific block runs: it relabels the report group, hides unused rows,
' rebuilds the grouping combos and resizes the form. The other handlers keep the option controls
' in step with the combos: opening a combo or changing its selection checks the matching option
' and clears Descritivo. While the combos are being rebuilt, the Alterar flag is False, which
' stops the selection handlers from reacting to those code-driven changes.
Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load runs when the form is first shown, so the caller must set Tag before that. Each block
    ''' below compares Me.Tag with its own fixed string, so at most one block runs. A Tag that
    ''' matches none of them leaves only the shared captions set.
    ''' </summary>
    Private Sub ImprimirReg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Pos holds the combo selection to restore after the combo's items are rebuilt. It starts
        ' at 0, so the first entry is chosen when nothing was selected before. The same variable
        ' serves both combos in the RegHOrg block.
        Dim Pos As Integer = 0

        ' This runs first, so both helpers already hold the current product code when the
        ' LoadString calls below run.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' Cleared on every load, which is the same reset the combo and option handlers perform
        ' when the user changes the grouping.
        Descritivo = ""
        With Funções
            ' The window title and the ParaImpressora caption use the same key, F0074.
            Me.Text = .LoadString("F0074")
            Texto.Text = .LoadString("F0071")
            GBListagem.Text = .LoadString("F0072")
            ParaEcra.Text = .LoadString("F0073")
            ParaImpressora.Text = .LoadString("F0074")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With
        ' String.Replace returns a new string, so the assignment is what removes every occurrence
        ' of the marker from Condição. A Condição without the marker comes back unchanged.
        Condição = Condição.Replace("///<-->///", "")

        '' Inventários
        If Me.Tag = "Inventarios" Then
            ' The inventory listing keeps Opcao3 and Opcao4 as plain options with their combos
            ' hidden, and CBDetalhado is hidden too. All four option rows stay visible, so the
            ' taller layout is used.
            GBRelatorio.Text = Funções.LoadString("F2040")
            Opcao1.Text = Funções.LoadString("F0078")
            Opcao2.Text = Funções.LoadString("F0079")
            Opcao3.Text = Funções.LoadString("F2077")
            CBGrupo3.Visible = False
            Opcao4.Text = Funções.LoadString("F2078")
            CBGrupo4.Visible = False
            CBDetalhado.Visible = False
            ' The two layouts in this form differ by 25 pixels at every step: group height 105 or
            ' 130, GBListagem at Y 125 or 150, Texto and the buttons at Y 205 or 230, form height
            ' 275 or 300. The taller set is used when a fourth row, either Opcao3 or CBDetalhado,
            ' stays visible.
            GBRelatorio.Size = New System.Drawing.Size(GBRelatorio.Width, 130)
            ' Unlike the other blocks, this one also fixes GBListagem's X at 10 instead of keeping
            ' its current X.
            GBListagem.Location = New System.Drawing.Point(10, 150)
            Texto.Location = New System.Drawing.Point(Texto.Location.X, 230)
            OK.Location = New System.Drawing.Point(OK.Location.X, 230)
            Cancelar.Location = New System.Drawing.Point(Cancelar.Location.X, 230)
            Me.Size = New System.Drawing.Size(Me.Width, 300)
        End If

        '' Estatísticas de Abastecimentos
        If Me.Tag = "RegAbastecimento" Then
            GBRelatorio.Text = Funções.LoadString("F0721")
            Opcao1.Text = Funções.LoadString("F0078")
            Opcao2.Text = Funções.LoadString("F0079")
            ' For AWW, AWWE, MWW and MWWE, Opcao3 stays visible as a bare option with its combo
            ' hidden. For any other product code, Opcao3 is hidden and Opcao4 and its combo move
            ' up to Y 70 and Y 68.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Or Principal.Produto = "MWW" Or Principal.Produto = "MWWE" Then
                Opcao3.Text = Funções.LoadString("F1867")
                CBGrupo3.Visible = False
            Else
                Opcao3.Visible = False
                CBGrupo3.Visible = False
                Opcao4.Location = New System.Drawing.Point(18, 70)
                CBGrupo4.Location = New System.Drawing.Point(168, 68)
            End If
            Opcao4.Text = Funções.LoadString("F0082") & ":"
            ' Items.Clear and the SelectedIndex assignment both raise SelectedValueChanged. With
            ' Alterar True, that handler would clear Descritivo and check Opcao4 as if the user
            ' had picked a group, so the flag is turned off during the rebuild.
            Alterar = False
            With CBGrupo4
                ' IIf keeps the previous selection and falls back to 0 when nothing is selected
                ' (-1). The restored index must be below the new item count, which is six here, or
                ' the SelectedIndex assignment below throws.
                Pos = IIf(.SelectedIndex <> -1, .SelectedIndex, 0)
                .Items.Clear()
                .Items.Add(Funções.LoadString("F0069")) '' Todos
                ' The key depends on the product: F0115 for AWW and AWWE, F0300 otherwise. Exactly
                ' one entry is added either way, so item positions are the same for every product.
                .Items.Add(Funções.LoadString(IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300"))) '' Clientes/POS
                .Items.Add(Funções.LoadString("F0054")) '' Fornecedores
                .Items.Add(Funções.LoadString(IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))) '' Vendedores/Técnicos
                .Items.Add(Funções.LoadString("F0052")) '' Armazéns
                .Items.Add(Funções.LoadString("F0053")) '' Responsáveis
                .SelectedIndex = Pos
            End With
            ' Re-enabled only after SelectedIndex is set, so only later changes, made by the user,
            ' reach the handler.
            Alterar = True
            CBDetalhado.Visible = False
            ' Each IIf repeats the product test from the branch above, so the layout matches
            ' whether Opcao3 was kept. For example, MWW gives group height 130, buttons at Y 230
            ' and form height 300; any other code gives 105, 205 and 275.
            GBRelatorio.Size = New System.Drawing.Size(GBRelatorio.Width, IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Or Principal.Produto = "MWW" Or Principal.Produto = "MWWE", 130, 105))
            GBListagem.Location = New System.Drawing.Point(GBListagem.Location.X, IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Or Principal.Produto = "MWW" Or Principal.Produto = "MWWE", 150, 125))
            Texto.Location = New System.Drawing.Point(Texto.Location.X, IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Or Principal.Produto = "MWW" Or Principal.Produto = "MWWE", 230, 205))
            OK.Location = New System.Drawing.Point(OK.Location.X, IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Or Principal.Produto = "MWW" Or Principal.Produto = "MWWE", 230, 205))
            Cancelar.Location = New System.Drawing.Point(Cancelar.Location.X, IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Or Principal.Produto = "MWW" Or Principal.Produto = "MWWE", 230, 205))
            Me.Size = New System.Drawing.Size(Me.Width, IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Or Principal.Produto = "MWW" Or Principal.Produto = "MWWE", 300, 275))
        End If

        '' Artigos
        If Me.Tag = "RegArtigo" Then
            ' Articles use the three-row layout: Opcao3 and its combo are hidden, Opcao4 is moved
            ' up, CBDetalhado is hidden, and the combo gets seven grouping entries.
            GBRelatorio.Text = Funções.LoadString("F0583")
            Opcao1.Text = Funções.LoadString("F0078")
            Opcao2.Text = Funções.LoadString("F0079")
            Opcao3.Visible = False
            CBGrupo3.Visible = False
            Opcao4.Location = New System.Drawing.Point(18, 70)
            CBGrupo4.Location = New System.Drawing.Point(168, 68)
            Opcao4.Text = Funções.LoadString("F0082") & ":"
            Alterar = False
            With CBGrupo4
                ' With seven entries, a restored index of 7 or more would make the SelectedIndex
                ' assignment below throw.
                Pos = IIf(.SelectedIndex <> -1, .SelectedIndex, 0)
                .Items.Clear()
                .Items.Add(Funções.LoadString("F0069")) '' Todos
                .Items.Add(Funções.LoadString("F0045")) '' Artigos
                .Items.Add(Funções.LoadString("F0054")) '' Fornecedores
                .Items.Add(Funções.LoadString("F0050")) '' Famílias
                .Items.Add(Funções.LoadString(IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))) '' Vendedores/Técnicos
                .Items.Add(Funções.LoadString("F0052")) '' Armazéns
                .Items.Add(Funções.LoadString("F0053")) '' Responsáveis
                .SelectedIndex = Pos
            End With
            Alterar = True
            CBDetalhado.Visible = False
            GBRelatorio.Size = New System.Drawing.Size(GBRelatorio.Width, 105)
            GBListagem.Location = New System.Drawing.Point(GBListagem.Location.X, 125)
            Texto.Location = New System.Drawing.Point(Texto.Location.X, 205)
            OK.Location = New System.Drawing.Point(OK.Location.X, 205)
            Cancelar.Location = New System.Drawing.Point(Cancelar.Location.X, 205)
            Me.Size = New System.Drawing.Size(Me.Width, 275)
        End If

        '' Mapas de Orçamentação
        If Me.Tag = "RegMOrg" Then
            ' This block shares the F0583 title with the RegArtigo block but inserts Obras at
            ' position 1. That shifts every later grouping index up by one compared with
            ' RegArtigo, for example Fornecedores moves from 2 to 3.
            GBRelatorio.Text = Funções.LoadString("F0583")
            Opcao1.Text = Funções.LoadString("F0078")
            Opcao2.Text = Funções.LoadString("F0079")
            Opcao3.Visible = False
            CBGrupo3.Visible = False
            Opcao4.Location = New System.Drawing.Point(18, 70)
            CBGrupo4.Location = New System.Drawing.Point(168, 68)
            Opcao4.Text = Funções.LoadString("F0082") & ":"
            Alterar = False
            With CBGrupo4
                Pos = IIf(.SelectedIndex <> -1, .SelectedIndex, 0)
                .Items.Clear()
                .Items.Add(Funções.LoadString("F0069")) '' Todos
                .Items.Add(Funções.LoadString("F0013")) '' Obras
                .Items.Add(Funções.LoadString("F0045")) '' Artigos
                .Items.Add(Funções.LoadString("F0054")) '' Fornecedores
                .Items.Add(Funções.LoadString("F0050")) '' Famílias
                .Items.Add(Funções.LoadString(IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))) '' Vendedores/Técnicos
                .Items.Add(Funções.LoadString("F0052")) '' Armazéns
                .Items.Add(Funções.LoadString("F0053")) '' Responsáveis
                .SelectedIndex = Pos
            End With
            Alterar = True
            CBDetalhado.Visible = False
            GBRelatorio.Size = New System.Drawing.Size(GBRelatorio.Width, 105)
            GBListagem.Location = New System.Drawing.Point(GBListagem.Location.X, 125)
            Texto.Location = New System.Drawing.Point(Texto.Location.X, 205)
            OK.Location = New System.Drawing.Point(OK.Location.X, 205)
            Cancelar.Location = New System.Drawing.Point(Cancelar.Location.X, 205)
            Me.Size = New System.Drawing.Size(Me.Width, 275)
        End If

        '' Registos de Horas
        If Me.Tag = "RegHH" Then
            ' Hours records keep CBDetalhado visible at (168, 96), below CBGrupo4 at Y 68. That
            ' extra row is why this block uses the taller 130/300 layout even though Opcao3 is
            ' hidden.
            GBRelatorio.Text = Funções.LoadString("F0723")
            Opcao1.Text = Funções.LoadString("F0078")
            Opcao2.Text = Funções.LoadString("F0079")
            Opcao3.Visible = False
            CBGrupo3.Visible = False
            Opcao4.Text = Funções.LoadString("F0082") & ":"
            Opcao4.Location = New System.Drawing.Point(18, 70)
            CBGrupo4.Location = New System.Drawing.Point(168, 68)
            Alterar = False
            With CBGrupo4
                ' This If leaves Pos unchanged when nothing is selected, rather than using IIf.
                ' Pos is still 0 from its declaration at this point, so the result is the same as
                ' in the other blocks.
                If .SelectedIndex <> -1 Then
                    Pos = .SelectedIndex
                End If
                .Items.Clear()
                .Items.Add(Funções.LoadString("F0069")) '' Todos
                .Items.Add(Funções.LoadString("F0122")) '' Técnicos
                ' The Técnicos / Ajudantes entry joins two loaded strings with a slash, which
                ' gives nine entries in all.
                .Items.Add(Funções.LoadString("F0122") & " / " & Funções.LoadString("F1835")) '' Técnicos / Ajudantes
                .Items.Add(Funções.LoadString("F0054")) '' Fornecedores
                .Items.Add(Funções.LoadString("F0050")) '' Famílias
                .Items.Add(Funções.LoadString("F0276")) '' Artigos
                ' The If/Else chooses F0617 or F0051 by product. Exactly one entry is added either
                ' way, so the Armazéns and Responsáveis positions do not shift.
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    .Items.Add(Funções.LoadString("F0617")) '' Vendedores
                Else
                    .Items.Add(Funções.LoadString("F0051")) '' Vendedores
                End If
                .Items.Add(Funções.LoadString("F0052")) '' Armazéns
                .Items.Add(Funções.LoadString("F0053")) '' Responsáveis
                .SelectedIndex = Pos
            End With
            Alterar = True
            ' Only this block and RegHOrg give CBDetalhado a caption; the other blocks apart from
            ' RegHOrg hide it.
            CBDetalhado.Text = Funções.LoadString("F2503")
            CBDetalhado.Location = New System.Drawing.Point(168, 96)
            GBRelatorio.Size = New System.Drawing.Size(GBRelatorio.Width, 130)
            GBListagem.Location = New System.Drawing.Point(GBListagem.Location.X, 150)
            Texto.Location = New System.Drawing.Point(Texto.Location.X, 230)
            OK.Location = New System.Drawing.Point(OK.Location.X, 230)
            Cancelar.Location = New System.Drawing.Point(Cancelar.Location.X, 230)
            Me.Size = New System.Drawing.Size(Me.Width, 300)
        End If

        '' Mapas de Horas
        If Me.Tag = "RegHOrg" Then
            ' Hours maps use both combos and change no sizes or positions, so the form keeps its
            ' designer layout. Neither Opcao3 nor CBDetalhado is hidden here.
            GBRelatorio.Text = Funções.LoadString("F0723")
            Opcao1.Text = Funções.LoadString("F0078")
            Opcao2.Text = Funções.LoadString("F0079")
            Opcao3.Text = Funções.LoadString("F3961") & ":"
            Opcao4.Text = Funções.LoadString("F0082") & ":"
            Alterar = False
            With CBGrupo3
                If .SelectedIndex <> -1 Then
                    Pos = .SelectedIndex
                End If
                .Items.Clear()
                .Items.Add(Funções.LoadString("F0122")) '' Técnicos
                .Items.Add(Funções.LoadString("F0050")) '' Famílias
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    .Items.Add(Funções.LoadString("F0617")) '' Vendedores
                Else
                    .Items.Add(Funções.LoadString("F0051")) '' Vendedores
                End If
                .Items.Add(Funções.LoadString("F0052")) '' Armazéns
                .Items.Add(Funções.LoadString("F0053")) '' Responsáveis
                ' The restored Pos must be below five for this assignment to succeed.
                .SelectedIndex = Pos
            End With
            ' Pos still holds the CBGrupo3 index at this point. If CBGrupo4 has no selection, it
            ' is restored to that index instead of 0. That index got past the five-item check
            ' above, so it is always within CBGrupo4's ten entries.
            With CBGrupo4
                If .SelectedIndex <> -1 Then
                    Pos = .SelectedIndex
                End If
                .Items.Clear()
                .Items.Add(Funções.LoadString("F0069")) '' Todos
                .Items.Add(Funções.LoadString("F0013")) '' Obras
                .Items.Add(Funções.LoadString("F0122")) '' Técnicos
                .Items.Add(Funções.LoadString("F0122") & " / " & Funções.LoadString("F1835")) '' Técnicos / Ajudantes
                .Items.Add(Funções.LoadString("F0054")) '' Fornecedores
                .Items.Add(Funções.LoadString("F0050")) '' Famílias
                .Items.Add(Funções.LoadString("F0276")) '' Artigos
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    .Items.Add(Funções.LoadString("F0617")) '' Vendedores
                Else
                    .Items.Add(Funções.LoadString("F0051")) '' Vendedores
                End If
                .Items.Add(Funções.LoadString("F0052")) '' Armazéns
                .Items.Add(Funções.LoadString("F0053")) '' Responsáveis
                .SelectedIndex = Pos
            End With
            Alterar = True
            ' The RegHH caption is reused, but CBDetalhado is not moved here, so it stays at its
            ' designer position.
            CBDetalhado.Text = Funções.LoadString("F2503")
        End If

        '' Outros Abastecimentos
        If Me.Tag = "RegOutros" Then
            ' Other supplies use the three-row layout with six grouping entries.
            GBRelatorio.Text = Funções.LoadString("F0724")
            Opcao1.Text = Funções.LoadString("F0078")
            Opcao2.Text = Funções.LoadString("F0079")
            Opcao3.Visible = False
            CBGrupo3.Visible = False
            Opcao4.Location = New System.Drawing.Point(18, 70)
            CBGrupo4.Location = New System.Drawing.Point(168, 68)
            Opcao4.Text = Funções.LoadString("F0082") & ":"
            ' CBDetalhado is hidden before Alterar is cleared in this block and the next; the
            ' order does not matter because neither step touches the combos.
            CBDetalhado.Visible = False
            Alterar = False
            With CBGrupo4
                If .SelectedIndex <> -1 Then
                    Pos = .SelectedIndex
                End If
                .Items.Clear()
                .Items.Add(Funções.LoadString("F0069")) '' Todos
                .Items.Add(Funções.LoadString("F0054")) '' Fornecedores
                .Items.Add(Funções.LoadString("F0050")) '' Famílias
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    .Items.Add(Funções.LoadString("F0617")) '' Vendedores
                Else
                    .Items.Add(Funções.LoadString("F0051")) '' Vendedores
                End If
                .Items.Add(Funções.LoadString("F0052")) '' Armazéns
                .Items.Add(Funções.LoadString("F0053")) '' Responsáveis
                .SelectedIndex = Pos
            End With
            Alterar = True
            GBRelatorio.Size = New System.Drawing.Size(GBRelatorio.Width, 105)
            GBListagem.Location = New System.Drawing.Point(GBListagem.Location.X, 125)
            Texto.Location = New System.Drawing.Point(Texto.Location.X, 205)
            OK.Location = New System.Drawing.Point(OK.Location.X, 205)
            Cancelar.Location = New System.Drawing.Point(Cancelar.Location.X, 205)
            Me.Size = New System.Drawing.Size(Me.Width, 275)
        End If

        '' Mapas de Outras Origens
        If Me.Tag = "RegOOrg" Then
            ' This block shares the F0724 title with RegOutros but inserts Obras at position 1,
            ' shifting the later grouping indexes by one.
            GBRelatorio.Text = Funções.LoadString("F0724")
            Opcao1.Text = Funções.LoadString("F0078")
            Opcao2.Text = Funções.LoadString("F0079")
            Opcao3.Visible = False
            CBGrupo3.Visible = False
            Opcao4.Location = New System.Drawing.Point(18, 70)
            CBGrupo4.Location = New System.Drawing.Point(168, 68)
            Opcao4.Text = Funções.LoadString("F0082") & ":"
            CBDetalhado.Visible = False
            Alterar = False
            With CBGrupo4
                If .SelectedIndex <> -1 Then
                    Pos = .SelectedIndex
                End If
                .Items.Clear()
                .Items.Add(Funções.LoadString("F0069")) '' Todos
                .Items.Add(Funções.LoadString("F0013")) '' Obras
                .Items.Add(Funções.LoadString("F0054")) '' Fornecedores
                .Items.Add(Funções.LoadString("F0050")) '' Famílias
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    .Items.Add(Funções.LoadString("F0617")) '' Vendedores
                Else
                    .Items.Add(Funções.LoadString("F0051")) '' Vendedores
                End If
                .Items.Add(Funções.LoadString("F0052")) '' Armazéns
                .Items.Add(Funções.LoadString("F0053")) '' Responsáveis
                .SelectedIndex = Pos
            End With
            Alterar = True
            GBRelatorio.Size = New System.Drawing.Size(GBRelatorio.Width, 105)
            GBListagem.Location = New System.Drawing.Point(GBListagem.Location.X, 125)
            Texto.Location = New System.Drawing.Point(Texto.Location.X, 205)
            OK.Location = New System.Drawing.Point(OK.Location.X, 205)
            Cancelar.Location = New System.Drawing.Point(Cancelar.Location.X, 205)
            Me.Size = New System.Drawing.Size(Me.Width, 275)
        End If

        '' Saídas de Abastecimentos
        If Me.Tag = "SaidasArmazemAbastecimento" Then
            ' The title joins two loaded strings with " - ". Opcao4 uses the F0923 caption, as do
            ' the other two warehouse blocks.
            GBRelatorio.Text = Funções.LoadString("F1985") & " - " & Funções.LoadString("F0043")
            Opcao1.Text = Funções.LoadString("F0078")
            Opcao2.Text = Funções.LoadString("F0079")
            Opcao3.Visible = False
            CBGrupo3.Visible = False
            Opcao4.Location = New System.Drawing.Point(18, 70)
            CBGrupo4.Location = New System.Drawing.Point(168, 68)
            Opcao4.Text = Funções.LoadString("F0923") & ":"
            CBDetalhado.Visible = False
            Alterar = False
            With CBGrupo4
                ' Six entries here, so the restored index must be 0 to 5.
                Pos = IIf(.SelectedIndex <> -1, .SelectedIndex, 0)
                .Items.Clear()
                .Items.Add(Funções.LoadString("F0069")) '' Todos
                .Items.Add(Funções.LoadString(IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300"))) '' Clientes
                .Items.Add(Funções.LoadString("F0116"))
                .Items.Add(Funções.LoadString(IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))) '' Vendedores
                .Items.Add(Funções.LoadString("F0105"))
                .Items.Add(Funções.LoadString("F0054")) '' Fornecedores
                .SelectedIndex = Pos
            End With
            Alterar = True
            GBRelatorio.Size = New System.Drawing.Size(GBRelatorio.Width, 105)
            GBListagem.Location = New System.Drawing.Point(GBListagem.Location.X, 125)
            Texto.Location = New System.Drawing.Point(Texto.Location.X, 205)
            OK.Location = New System.Drawing.Point(OK.Location.X, 205)
            Cancelar.Location = New System.Drawing.Point(Cancelar.Location.X, 205)
            Me.Size = New System.Drawing.Size(Me.Width, 275)
        End If

        '' Saídas de Armazem para Artigos
        If Me.Tag = "SaidasArmazemArtigo" Then
            ' There are seven entries. F2006 and F0045 are separate entries, so the second and
            ' third positions select different article groupings.
            GBRelatorio.Text = Funções.LoadString("F1985") & " - " & Funções.LoadString("F0045")
            Opcao1.Text = Funções.LoadString("F0078")
            Opcao2.Text = Funções.LoadString("F0079")
            Opcao3.Visible = False
            CBGrupo3.Visible = False
            Opcao4.Location = New System.Drawing.Point(18, 70)
            CBGrupo4.Location = New System.Drawing.Point(168, 68)
            Opcao4.Text = Funções.LoadString("F0923") & ":"
            CBDetalhado.Visible = False
            Alterar = False
            With CBGrupo4
                Pos = IIf(.SelectedIndex <> -1, .SelectedIndex, 0)
                .Items.Clear()
                .Items.Add(Funções.LoadString("F0069")) '' Todos
                .Items.Add(Funções.LoadString("F2006")) '' Artigos Orçamentados
                .Items.Add(Funções.LoadString("F0045")) '' Todos os Artigos
                .Items.Add(Funções.LoadString("F0050")) '' Família
                .Items.Add(Funções.LoadString(IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))) '' Vendedor
                .Items.Add(Funções.LoadString("F0105"))
                .Items.Add(Funções.LoadString("F0054")) '' Fornecedores
                .SelectedIndex = Pos
            End With
            Alterar = True
            GBRelatorio.Size = New System.Drawing.Size(GBRelatorio.Width, 105)
            GBListagem.Location = New System.Drawing.Point(GBListagem.Location.X, 125)
            Texto.Location = New System.Drawing.Point(Texto.Location.X, 205)
            OK.Location = New System.Drawing.Point(OK.Location.X, 205)
            Cancelar.Location = New System.Drawing.Point(Cancelar.Location.X, 205)
            Me.Size = New System.Drawing.Size(Me.Width, 275)
        End If

        '' Mapas de Transferências entre Armazens
        If Me.Tag = "TransferenciasArmazem" Then
            GBRelatorio.Text = Funções.LoadString("F2039")
            Opcao1.Text = Funções.LoadString("F0078")
            Opcao2.Text = Funções.LoadString("F0079")
            Opcao3.Visible = False
            CBGrupo3.Visible = False
            Opcao4.Location = New System.Drawing.Point(18, 70)
            CBGrupo4.Location = New System.Drawing.Point(168, 68)
            Opcao4.Text = Funções.LoadString("F0923") & ":"
            CBDetalhado.Visible = False
            Alterar = False
            With CBGrupo4
                Pos = IIf(.SelectedIndex <> -1, .SelectedIndex, 0)
                .Items.Clear()
                .Items.Add(Funções.LoadString("F1943"))
                .Items.Add(Funções.LoadString("F0908"))
                .SelectedIndex = Pos
            End With
            Alterar = True
            GBRelatorio.Size = New System.Drawing.Size(GBRelatorio.Width, 105)
            GBListagem.Location = New System.Drawing.Point(GBListagem.Location.X, 125)
            Texto.Location = New System.Drawing.Point(Texto.Location.X, 205)
            OK.Location = New System.Drawing.Point(OK.Location.X, 205)
            Cancelar.Location = New System.Drawing.Point(Cancelar.Location.X, 205)
            Me.Size = New System.Drawing.Size(Me.Width, 275)
        End If

        '' Posicionar o cursor no botão OK
        OK.Select()

    End Sub

    ''' <summary>
    ''' Setting DialogResult on a form shown with ShowDialog closes it and returns Cancel to the
    ''' caller. Nothing else is reset here, so Condição and Descritivo keep the values set during
    ''' load.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' Ticking the box forces the Opcao4 grouping and clears Descritivo. Unticking does nothing, so
    ''' Opcao4 stays checked.
    ''' </summary>
    Private Sub CBDetalhado_CheckedChanged(sender As Object, e As EventArgs) Handles CBDetalhado.CheckedChanged

        If CBDetalhado.Checked Then
            Descritivo = ""
            Opcao4.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Opening the list checks Opcao3 before the user picks anything. Descritivo is cleared only
    ''' when Opcao3 was not already checked, and this handler does not look at Alterar.
    ''' </summary>
    Private Sub CBGrupo3_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBGrupo3.DropDown

        If Opcao3.Checked = False Then
            Descritivo = ""
            Opcao3.Checked = True
        End If

    End Sub
    ''' <summary>
    ''' SelectedValueChanged is also raised by the Items.Clear and SelectedIndex calls in Load. The
    ''' Alterar test makes only changes outside those rebuilds clear Descritivo and check Opcao3.
    ''' </summary>
    Private Sub CBGrupo3_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBGrupo3.SelectedValueChanged

        If Alterar Then
            Descritivo = ""
            Opcao3.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' This mirrors the CBGrupo3 handler: opening the list checks Opcao4 and clears Descritivo only
    ''' when Opcao4 was not already checked.
    ''' </summary>
    Private Sub CBGrupo4_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBGrupo4.DropDown

        If Opcao4.Checked = False Then
            Descritivo = ""
            Opcao4.Checked = True
        End If

    End Sub
    ''' <summary>
    ''' This mirrors the CBGrupo3 handler: while Alterar is False during the rebuilds in Load,
    ''' Opcao4 and Descritivo are left alone.
    ''' </summary>
    Private Sub CBGrupo4_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBGrupo4.SelectedValueChanged

        If Alterar Then
            Descritivo = ""
            Opcao4.Checked = True
        End If

    End Sub

End Class
