' Fills the form's movement list for the warehouse selected in Armazem, whose Tag holds its code,
' and builds the matching print filter and heading. The Carregar methods use the period radio
' buttons and the stored CondRegistos. Each Conjunto method first shows a filter dialog and, only
' on OK, clears the stored conditions and uses the dialog's condition instead. Both kinds write
' warehouse clauses into the shared CondImprimir, set the shared FiltroMovArmazem heading and pass
' a SQL condition to a CarregarRegistos method that fills LVMovimentos.
' CarregarRegistosTransferencias, the one shown, can also extend CondImprimir so that printing
' covers exactly the rows listed.
Partial Public Class MovArmazem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Condicao is pasted verbatim after the warehouse clause, with CondRegistos right after it, so
    ''' each must be empty or start with a connector such as "AND "; every caller here passes one
    ''' that does.
    ''' </summary>
    Public Sub CarregarRegistosTransferencias(ByVal Condicao As String)

        Dim Consulta As String
        Dim DrResultado As DataRow

        Dim NRegistosNConsolidados As Integer

        Dim Registos As New List(Of ListViewItem)

        Dim TextoAux As String

        ' The sorter is detached and BeginUpdate called so the list neither re-sorts nor repaints
        ' per item. Both are undone after the Using block, which every path reaches, including the
        ' empty-result GoTo.
        Me.Cursor = Cursors.WaitCursor
        LVMovimentos.Items.Clear()
        LVMovimentos.ListViewItemSorter = Nothing
        LVMovimentos.BeginUpdate()

        StatusMov.Text = ""

        ' NRegistos goes straight after SELECT, so when set it must be a clause the engine accepts
        ' there. Only rows whose CodArz01_ equals this warehouse's code are read. The LEFT JOINs
        ' keep transfers with no matching Armazem or Funcionario row, leaving DscArmaze or
        ' NomFunCnr null.
        Consulta = "SELECT " & NRegistos & " Transferencias.UltTrfcia, Transferencias.CodTrfcia, Transferencias.CodTipMov, Transferencias.DocTrfcia, Transferencias.DatTrfcia, Transferencias.CodArz02_, Armazem.DscArmaze, Transferencias.CodFunCnr, Funcionario.NomFunCnr, Transferencias.DscTrfcia, Transferencias.FlgCnsLid FROM ((Transferencias LEFT JOIN Funcionario ON Transferencias.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) WHERE Transferencias.CodArz01_ = '" & Funções.FixString(Me.Armazem.Tag) & "' " & Condicao & Me.CondRegistos
        Using DSResultado = Funções.BDSelect(Consulta)

            ' No table or no rows jumps to FimOk and skips the CondImprimir extension, so the
            ' print filter stays as the caller built it and both status texts end blank.
            If (DSResultado.Tables.Count = 0) OrElse (DSResultado.Tables(0).Rows.Count = 0) Then
                GoTo FimOk
            End If

            ' Saved so the Catch block can drop a half-built "AND (" group if a row fails.
            Dim CondImprimirInicial As String = CondImprimir
            Try
                ' Only with NRegistos set are the listed rows enumerated into CondImprimir by
                ' UltTrfcia; with it empty the print filter is not touched here.
                If Not String.IsNullOrEmpty(Me.NRegistos) Then
                    CondImprimir &= "AND ("
                End If

                For Each DrResultado In DSResultado.Tables(0).Rows

                    Dim LinhaMovimentos As New ListViewItem()

                    ' UltTrfcia becomes the item's key; a null gives -1, which then also appears
                    ' as "= -1" in the print group.
                    LinhaMovimentos.Tag = If(DrResultado.IsNull("UltTrfcia"), -1, DrResultado.Item("UltTrfcia"))
                    ' The first key follows "AND (" with no OR. With keys 5 and 7 the group ends,
                    ' after the closing step below, as "AND ({Transferencias.UltTrfcia} = 5 OR
                    ' {Transferencias.UltTrfcia} = 7) ".
                    If Not String.IsNullOrEmpty(Me.NRegistos) Then CondImprimir &= If(CondImprimir.EndsWith("AND ("), "", "OR ") & "{Transferencias.UltTrfcia} = " & LinhaMovimentos.Tag & " "

                    ' The first column prefers CodTrfcia. When that is null or empty it falls back
                    ' to "CodTipMov - DocTrfcia", or to CodTipMov alone when DocTrfcia is null,
                    ' and stays empty when CodTipMov is null or empty. For example, CodTipMov "TR"
                    ' with DocTrfcia 12 shows "TR - 12".
                    TextoAux = If(DrResultado.IsNull("CodTrfcia") OrElse DrResultado.Item("CodTrfcia") = "", "", DrResultado.Item("CodTrfcia"))
                    If String.IsNullOrEmpty(TextoAux) Then
                        TextoAux = If(DrResultado.IsNull("CodTipMov"), "", DrResultado.Item("CodTipMov"))
                        If TextoAux <> "" Then
                            TextoAux &= If(DrResultado.IsNull("DocTrfcia"), "", " - " & DrResultado.Item("DocTrfcia"))
                        End If
                    End If
                    LinhaMovimentos.Text = TextoAux

                    ' A null date still adds an empty subitem, so every row keeps the same column
                    ' count. Otherwise the configured DateFormat is followed by hours and minutes.
                    LinhaMovimentos.SubItems.Add(If(DrResultado.IsNull("DatTrfcia"), "", CDate(DrResultado.Item("DatTrfcia")).ToString(Propriedades.DateFormat & " HH:mm")))

                    TextoAux = ""
                    ' The cell shows "code - description". A null or empty description leaves just
                    ' the code, and a null or empty code leaves the whole cell empty even if a
                    ' description exists.
                    If Not DrResultado.IsNull("CodArz02_") AndAlso DrResultado.Item("CodArz02_") <> "" Then
                        TextoAux = DrResultado.Item("CodArz02_") & If(DrResultado.IsNull("DscArmaze") OrElse DrResultado.Item("DscArmaze") = "", "", " - " & DrResultado.Item("DscArmaze"))
                    End If
                    LinhaMovimentos.SubItems.Add(TextoAux)

                    TextoAux = ""
                    ' Same rule for the employee: code alone, "code - name", or empty when there
                    ' is no code.
                    If Not DrResultado.IsNull("CodFunCnr") AndAlso DrResultado.Item("CodFunCnr") <> "" Then
                        TextoAux = DrResultado.Item("CodFunCnr") & If(DrResultado.IsNull("NomFunCnr") OrElse DrResultado.Item("NomFunCnr") = "", "", " - " & DrResultado.Item("NomFunCnr"))
                    End If
                    LinhaMovimentos.SubItems.Add(TextoAux)

                    LinhaMovimentos.SubItems.Add(If(DrResultado.IsNull("DscTrfcia"), "", DrResultado.Item("DscTrfcia")))

                    ' A true FlgCnsLid greys the row and uses image 1. Null or false shows normal
                    ' text with image 0 and adds to the count shown in the second status label.
                    If Not DrResultado.IsNull("FlgCnsLid") AndAlso DrResultado.Item("FlgCnsLid") Then
                        LinhaMovimentos.ForeColor = Color.Gray
                        LinhaMovimentos.ImageIndex = 1
                    Else
                        NRegistosNConsolidados += 1
                        LinhaMovimentos.ForeColor = SystemColors.ControlText
                        LinhaMovimentos.ImageIndex = 0
                    End If

                    ' Items are gathered and added with a single AddRange after the loop, so a row
                    ' that throws leaves none of this load's rows in the cleared list.
                    Registos.Add(LinhaMovimentos)

                Next

                LVMovimentos.Items.AddRange(Registos.ToArray())
                ' The loop ran at least once, so the group holds at least one key. Trim drops the
                ' space after the last key before the group is closed.
                If Not String.IsNullOrEmpty(Me.NRegistos) Then CondImprimir = CondImprimir.Trim & ") "


            Catch ex As Exception
                ' On failure the print filter goes back to its value before "AND (" was added, the
                ' message is shown in the modal Erro dialog, and execution continues to FimOk.
                CondImprimir = CondImprimirInicial
                Dim Frm As New ObsaRen.Erro With {
                    .Produto = Principal.Produto
                }
                Frm.CodErro.Text = ex.Message
                Frm.ShowDialog()

            End Try

FimOk:
            ' Empties the DataSet's tables before the Using block disposes of it.
            DSResultado.Clear()
        End Using
        With LVMovimentos
            ' CSListagem is reattached and applied once over the full list, and EndUpdate pairs
            ' the BeginUpdate above.
            .ListViewItemSorter = CSListagem
            .Sort()
            .EndUpdate()
            ' After sorting, the first row is selected, focused and scrolled into view; an empty
            ' list skips this.
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            ' Each status text is blank when its count is zero; otherwise it is the count followed
            ' by a localised label.
            StatusMov.Text = If(.Items.Count = 0, "", .Items.Count & " " & Funções.LoadString("F2039"))
            StatusMovPorConsolidar.Text = If(NRegistosNConsolidados = 0, "", NRegistosNConsolidados & " " & Funções.LoadString("F2087"))
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVMovimentos)
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub CarregarSaidasAbastecimento()

        ' Appends to, rather than replaces, the shared print filter: first CondRegImprimir, then
        ' the warehouse code matched on both Movimentos and Artigos. When the user's
        ' NroNormaMateriais is non-zero, a match on their CodFuncionario follows. "AND" comes
        ' right after CondRegImprimir, so that must be empty or end in a space.
        MovArmazem.CondImprimir &= Me.CondRegImprimir & "AND {Movimentos.CodArmaze} = '" & Funções.FixString(Me.Armazem.Tag) & "' AND {Artigos.CodArmaze} = '" & Funções.FixString(Me.Armazem.Tag) & "' " & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
        MovArmazem.FiltroMovArmazem = Funções.LoadString("F1985") & " - " & Funções.LoadString("F0043") & ": " & Me.Armazem.Text
        ' The heading gains a second line for the first checked of Reg10, RegMes, RegAno and
        ' RegTodos; with none checked it stays one line.
        If Reg10.Checked Then
            MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F0786")
        ElseIf RegMes.Checked Then
            MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F0787")
        ElseIf RegAno.Checked Then
            MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F0788")
        ElseIf RegTodos.Checked Then
            MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F2007")
        End If

        ' FiltroLoginEntidade(True) precedes CondRegistos, matching ConjuntoSaidasAbastecimento;
        ' both article variants pass False.
        CarregarRegistosSaidasAbastecimento(FiltroLoginEntidade(True) & CondRegistos)

    End Sub

    Public Sub CarregarSaidasArtigo()

        ' Same clauses as the supply case but never the employee restriction.
        MovArmazem.CondImprimir &= Me.CondRegImprimir & "AND {Movimentos.CodArmaze} = '" & Funções.FixString(Me.Armazem.Tag) & "' AND {Artigos.CodArmaze} = '" & Funções.FixString(Me.Armazem.Tag) & "' "
        MovArmazem.FiltroMovArmazem = Funções.LoadString("F1985") & " - " & Funções.LoadString("F0045") & ": " & Me.Armazem.Text
        If Reg10.Checked Then
            MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F0786")
        ElseIf RegMes.Checked Then
            MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F0787")
        ElseIf RegAno.Checked Then
            MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F0788")
        ElseIf RegTodos.Checked Then
            MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F2007")
        End If

        CarregarRegistosSaidasArtigo(FiltroLoginEntidade(False) & CondRegistos)

    End Sub

    Public Sub CarregarTransferencias()

        ' Unlike the other loaders this assigns CondImprimir, discarding earlier text. It always
        ' limits printing to this warehouse's transfers with FlgCnsLid null or False. "AND " is
        ' inserted only when CondRegImprimir has text.
        MovArmazem.CondImprimir = Me.CondRegImprimir & If(String.IsNullOrEmpty(Me.CondRegImprimir), "", "AND ") & "({Transferencias.CodArz01_} = '" & Funções.FixString(Me.Armazem.Tag) & "') AND (IsNull({Transferencias.FlgCnsLid}) OR {Transferencias.FlgCnsLid} = False) "
        MovArmazem.FiltroMovArmazem = Funções.LoadString("F2039") & ": " & Me.Armazem.Text
        If Reg10.Checked Then
            MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F0786")
        ElseIf RegMes.Checked Then
            MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F0787")
        ElseIf RegAno.Checked Then
            MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F0788")
        ElseIf RegTodos.Checked Then
            ' The all-records option uses F2086 here, not F2007 as in the exit loaders.
            MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F2086")
        End If

        ' Cleared because this path lists only unconsolidated transfers.
        Me.RegConsolidado = False

        ' The boolean literal depends on the engine: False for JET, 0 for SQL. Any other MotorBD
        ' value loads nothing, leaving the list as it was.
        If Propriedades.MotorBD = "JET" Then
            Me.CarregarRegistosTransferencias("AND (Transferencias.FlgCnsLid IS NULL OR Transferencias.FlgCnsLid = False) ")

        ElseIf Propriedades.MotorBD = "SQL" Then
            Me.CarregarRegistosTransferencias("AND (Transferencias.FlgCnsLid IS NULL OR Transferencias.FlgCnsLid = 0) ")

        End If

    End Sub

    Public Sub ConjuntoDevolucoesArmazem()

        ' The dialog gets the warehouse code before opening; Cancel leaves the list, filters and
        ' heading untouched.
        Dim JanDevolucoes = FConjuntoDevolucoesArmazem
        JanDevolucoes.Armazem = Me.Armazem.Tag
        If JanDevolucoes.ShowDialog() = DialogResult.OK Then
            Me.LimparFiltro.Enabled = True
            Me.LimparFiltroMenuItem.Enabled = True
            ' Clearing NRegistos, CondRegistos and CondRegImprimir leaves the dialog's condition
            ' as the only row filter, and the fields stay cleared for later loads.
            Me.NRegistos = ""
            Me.CondRegistos = ""
            Me.CondRegImprimir = ""
            ' Printing is limited to this warehouse, CodMovMto 'A' and FlgCnsLid True; the
            ' supplier variant differs only by 'F' and its heading.
            MovArmazem.CondImprimir &= "AND {Movimentos.CodArmaze} = '" & Funções.FixString(Me.Armazem.Tag) & "' AND {Movimentos.CodMovMto} = 'A' AND {Movimentos.FlgCnsLid} = True "
            ' The new heading goes first, and any existing FiltroMovArmazem text is kept as the
            ' next line.
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F2140") & ": " & Me.Armazem.Text & If(String.IsNullOrEmpty(MovArmazem.FiltroMovArmazem), "", System.Environment.NewLine & MovArmazem.FiltroMovArmazem)
            CarregarRegistosDevolucoesArmazem(JanDevolucoes.Condicao)
        End If
        JanDevolucoes = Nothing

    End Sub

    Public Sub ConjuntoDevolucoesFornecedores()

        Dim JanDevolucoes = FConjuntoDevolucoesFornecedores
        JanDevolucoes.Armazem = Me.Armazem.Tag
        If JanDevolucoes.ShowDialog() = DialogResult.OK Then
            Me.LimparFiltro.Enabled = True
            Me.LimparFiltroMenuItem.Enabled = True
            Me.NRegistos = ""
            Me.CondRegistos = ""
            Me.CondRegImprimir = ""
            MovArmazem.CondImprimir &= "AND {Movimentos.CodArmaze} = '" & Funções.FixString(Me.Armazem.Tag) & "' AND {Movimentos.CodMovMto} = 'F' AND {Movimentos.FlgCnsLid} = True "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F2139") & ": " & Me.Armazem.Text & If(String.IsNullOrEmpty(MovArmazem.FiltroMovArmazem), "", System.Environment.NewLine & MovArmazem.FiltroMovArmazem)
            CarregarRegistosDevolucoesFornecedores(JanDevolucoes.Condicao)
        End If
        JanDevolucoes = Nothing

    End Sub

    Public Sub ConjuntoEntradas()

        Dim JanEntrada = FConjuntoEntrada
        If JanEntrada.ShowDialog() = DialogResult.OK Then
            Me.LimparFiltro.Enabled = True
            Me.LimparFiltroMenuItem.Enabled = True
            ' Consolidated mode is False only when NConsolidada is ticked and Consolidada is not.
            ' Both ticked, both clear, or only Consolidada ticked all give True.
            Me.RegConsolidado = JanEntrada.Consolidada.Checked Or Not JanEntrada.NConsolidada.Checked
            Me.NRegistos = ""
            Me.CondRegistos = ""
            Me.CondRegImprimir = ""
            ' Entries filter on Entradas.CodArmaze instead of the Movimentos and Artigos fields
            ' used for exits.
            MovArmazem.CondImprimir &= "AND ({Entradas.CodArmaze} = '" & Funções.FixString(Me.Armazem.Tag) & "') "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F1971") & ": " & Me.Armazem.Text & If(String.IsNullOrEmpty(MovArmazem.FiltroMovArmazem), "", System.Environment.NewLine & MovArmazem.FiltroMovArmazem)
            CarregarRegistosEntradas(JanEntrada.Condicao)
        End If
        JanEntrada = Nothing

    End Sub

    Public Sub ConjuntoEntradasArtigos()

        Dim JanEntrada = FConjuntoEntradaArtigo
        JanEntrada.Armazem = Me.Armazem.Tag
        If JanEntrada.ShowDialog() = DialogResult.OK Then
            Me.LimparFiltro.Enabled = True
            Me.LimparFiltroMenuItem.Enabled = True
            Me.RegConsolidado = JanEntrada.Consolidada.Checked Or Not JanEntrada.NConsolidada.Checked
            Me.NRegistos = ""
            Me.CondRegistos = ""
            Me.CondRegImprimir = ""
            MovArmazem.CondImprimir &= "AND {Entradas.CodArmaze} = '" & Funções.FixString(Me.Armazem.Tag) & "' "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F1971") & ": " & Me.Armazem.Text & If(String.IsNullOrEmpty(MovArmazem.FiltroMovArmazem), "", System.Environment.NewLine & MovArmazem.FiltroMovArmazem)
            CarregarRegistosEntradasArtigos(JanEntrada.Condição)
        End If
        JanEntrada = Nothing

    End Sub

    Public Sub ConjuntoInventario()

        Dim JanInventario = FConjuntoInventario
        JanInventario.Tag = "Inventarios"
        If JanInventario.ShowDialog() = DialogResult.OK Then
            Me.LimparFiltro.Enabled = True
            Me.LimparFiltroMenuItem.Enabled = True
            Me.RegConsolidado = JanInventario.Consolidado.Checked Or Not JanInventario.NConsolidado.Checked
            Me.NRegistos = ""
            Me.CondRegistos = ""
            Me.CondRegImprimir = ""
            ' "AND " is prefixed only when CondImprimir already has text, so an empty filter never
            ' starts with a connector; the entry and return variants always prefix it.
            MovArmazem.CondImprimir &= If(String.IsNullOrEmpty(MovArmazem.CondImprimir), "", "AND ") & "{Inventario.CodArmaze} = '" & Funções.FixString(Me.Armazem.Tag) & "' "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F2071") & ": " & Me.Armazem.Text & If(String.IsNullOrEmpty(MovArmazem.FiltroMovArmazem), "", System.Environment.NewLine & MovArmazem.FiltroMovArmazem)
            CarregarRegistosInventarios(JanInventario.Condição)
        End If
        JanInventario = Nothing

    End Sub

    Public Sub ConjuntoSaidasAbastecimento()

        Dim JanAbastecimentos = FConjuntoSaidasArmazemAbastecimento
        JanAbastecimentos.Tag = "SaidasArmazem"
        If JanAbastecimentos.ShowDialog() = DialogResult.OK Then
            Me.LimparFiltro.Enabled = True
            Me.LimparFiltroMenuItem.Enabled = True
            Me.NRegistos = ""
            Me.CondRegistos = ""
            Me.CondRegImprimir = ""
            ' Here the list loads before the print filter is extended, and the dialog's own
            ' CondImprimir is appended ahead of the warehouse clauses.
            CarregarRegistosSaidasAbastecimento(FiltroLoginEntidade(True) & JanAbastecimentos.Condição)
            MovArmazem.CondImprimir &= JanAbastecimentos.CondImprimir & "AND ({Movimentos.CodArmaze} = '" & Funções.FixString(Me.Armazem.Tag) & "' AND {Artigos.CodArmaze} = '" & Funções.FixString(Me.Armazem.Tag) & "') " & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
            ' FiltroMovArmazem is replaced, not prefixed; its second line is the dialog's
            ' FiltroRegAbastecimento and is left out when that is empty.
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F1985") & " - " & Funções.LoadString("F0043") & ": " & Me.Armazem.Text & If(String.IsNullOrEmpty(JanAbastecimentos.FiltroRegAbastecimento), "", System.Environment.NewLine & JanAbastecimentos.FiltroRegAbastecimento)
        End If
        JanAbastecimentos = Nothing

    End Sub

    Public Sub ConjuntoSaidasArtigo()

        Dim JanSaidas = FConjuntoSaidasArmazemArtigo
        JanSaidas.Tag = "SaidasArmazem"
        If JanSaidas.ShowDialog() = DialogResult.OK Then
            Me.LimparFiltro.Enabled = True
            Me.LimparFiltroMenuItem.Enabled = True
            Me.NRegistos = ""
            Me.CondRegistos = ""
            Me.CondRegImprimir = ""
            ' Same order as the supply variant. Unlike CarregarSaidasArtigo, it adds the employee
            ' restriction when NroNormaMateriais is non-zero.
            CarregarRegistosSaidasArtigo(FiltroLoginEntidade(False) & JanSaidas.Condição)
            MovArmazem.CondImprimir &= JanSaidas.CondImprimir & "AND {Movimentos.CodArmaze} = '" & Funções.FixString(Me.Armazem.Tag) & "' AND {Artigos.CodArmaze} = '" & Funções.FixString(Me.Armazem.Tag) & "' " & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F1985") & " - " & Funções.LoadString("F0045") & ": " & Me.Armazem.Text & If(String.IsNullOrEmpty(JanSaidas.FiltroRegArtigos), "", System.Environment.NewLine & JanSaidas.FiltroRegArtigos)
        End If
        JanSaidas = Nothing

    End Sub

    Public Sub ConjuntoTransferencias()

        Dim JanTrfcia = FConjuntoTransfer
        If JanTrfcia.ShowDialog() = DialogResult.OK Then
            Me.LimparFiltro.Enabled = True
            Me.LimparFiltroMenuItem.Enabled = True
            ' Same rule as for entries: False only when NConsolidada is ticked without
            ' Consolidada.
            Me.RegConsolidado = JanTrfcia.Consolidada.Checked Or Not JanTrfcia.NConsolidada.Checked
            Me.NRegistos = ""
            Me.CondRegistos = ""
            Me.CondRegImprimir = ""
            ' "AND " is prefixed only when text is already present. With NRegistos just cleared,
            ' the load below adds no UltTrfcia keys to CondImprimir.
            MovArmazem.CondImprimir &= If(String.IsNullOrEmpty(MovArmazem.CondImprimir), "", "AND ") & "{Transferencias.CodArz01_} = '" & Funções.FixString(Me.Armazem.Tag) & "' "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F2039") & ": " & Me.Armazem.Text & If(String.IsNullOrEmpty(MovArmazem.FiltroMovArmazem), "", System.Environment.NewLine & MovArmazem.FiltroMovArmazem)
            CarregarRegistosTransferencias(JanTrfcia.Condição)
        End If
        JanTrfcia = Nothing

    End Sub
End Class
