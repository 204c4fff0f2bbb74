' Lists the records of the Orca table in a sortable ListView and routes toolbar and context-menu
' actions to dialogs or queries that include, open, repeat, close, delete or print the selected
' record. Load sets the captions, builds three columns and the sorter, then calls
' AbrirOrcManutencao, which turns the open/closed toggles into a WHERE clause and hands the full
' SELECT to CarregarOrcManutencao to fill the list. Each row's Tag holds its UltOrcMto value,
' which the close, delete and print paths read from the first selected item to build their
' queries. Actions that change data first pass Licenciamento.VerificarCORC and then
' Funções.VerificarAcesso, and most actions also need a selection.
Imports ObsaRen
Imports GalteTra.MwwDataUtils
Imports PluginAcessos.AnalyticsService

Public Class OrcManutencao

    ''' <summary>
    ''' A single sorter instance is reused for the whole life of the form, so its column and
    ''' direction survive reloads: CarregarOrcManutencao detaches it while filling and reattaches
    ''' this same object afterwards.
    ''' </summary>
    Private ReadOnly CSOrcManutencao As ListViewSorter = New ListViewSorter
    ''' <summary>
    ''' Functions, License and Properties each get Produto from Principal.Produto when the form is
    ''' constructed, before Load runs.
    ''' </summary>
    Private ReadOnly Funções As Functions = New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As License = New License With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As Properties = New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Shared, so it points at the list of whichever instance ran Load most recently.
    ''' </summary>
    Public Shared ListView As ListView
    ''' <summary>
    ''' Assigned only inside the matching branches of ImprimirOrcamento; when no branch applies, the
    ''' value passed to the print dialog is whatever this field already held.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty

    Private Sub OrcManutencao_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Setting DialogResult on a form shown modally closes it, so Escape dismisses the form
        ' with an OK result.
        If e.KeyCode = Keys.Escape Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub OrcManutencao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Inicializar componentes
        OrcAbertos.Checked = True
        OrcAbertosMenuItem.Checked = True
        Dim LoadStrFunc As Functions = Funções
        ' Carregar Ícon
        Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Orcamento)
        ' Carregar Título
        Me.Text = LoadStrFunc.LoadString("F2469")
        ' Carregar Barra de Ferramentas
        Incluir.Text = LoadStrFunc.LoadString("F0047")
        Abrir.Text = LoadStrFunc.LoadString("F0086")
        Repetir.Text = LoadStrFunc.LoadString("F0361")
        Excluir.Text = LoadStrFunc.LoadString("F0089")
        Imprimir.Text = LoadStrFunc.LoadString("F0074")
        Orcamentos.Text = LoadStrFunc.LoadString("F2619")
        OrcAbertos.Text = LoadStrFunc.LoadString("F2488")
        OrcFechados.Text = LoadStrFunc.LoadString("F2489")
        ControloOrc.Text = LoadStrFunc.LoadString("F2484")
        EncerrarOrc.Text = LoadStrFunc.LoadString("F2487")
        ' Carregar Menu de Contexto
        IncluirMenuItem.Text = LoadStrFunc.LoadString("F0047")
        AbrirMenuItem.Text = LoadStrFunc.LoadString("F0086")
        RepetirMenuItem.Text = LoadStrFunc.LoadString("F0361")
        ExcluirMenuItem.Text = LoadStrFunc.LoadString("F0089")
        ImprimirMenuItem.Text = LoadStrFunc.LoadString("F0074")
        OrcamentosMenuItem.Text = LoadStrFunc.LoadString("F2619")
        OrcAbertosMenuItem.Text = LoadStrFunc.LoadString("F2488")
        OrcFechadosMenuItem.Text = LoadStrFunc.LoadString("F2489")
        ControloOrcMenuItem.Text = LoadStrFunc.LoadString("F2484")
        EncerrarOrcMenuItem.Text = LoadStrFunc.LoadString("F2487")
        ListView = LVOrcManutencao
        ' Configurar Cabeçalho da ListView 
        With LVOrcManutencao
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 500, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2620"), 140, HorizontalAlignment.Right)
            ' Configurar Ordenação da ListView
            CSOrcManutencao.SortColumn = 0
            CSOrcManutencao.Data = False
            CSOrcManutencao.Numeric = False
            CSOrcManutencao.Order = SortOrder.Ascending
            .ListViewItemSorter = CSOrcManutencao
            .Sort()
        End With
        ' Must come after the sorter is configured, because CarregarOrcManutencao reattaches
        ' CSOrcManutencao and sorts with it once the rows are loaded.
        AbrirOrcManutencao()
    End Sub

    Private Sub OrcManutencao_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Funções.RedimListView(LVOrcManutencao)
    End Sub

    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        If LVOrcManutencao.SelectedItems.Count <> 0 Then
            AbrirOrcamento()
        Else
            MsgBox(Funções.LoadString("F2470"), vbInformation, Funções.LoadString("F0020"))
        End If
    End Sub

    Private Sub CMOrcManutencao_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMOrcManutencao.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' NoRato is Static, so it keeps its value between calls; it is raised only around Show and
        ' cleared again afterwards, so every new right-click repeats the placement at the mouse
        ' position.
        If NoRato Then Exit Sub
        NoRato = True
        CMOrcManutencao.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub ControloOrc_Click(sender As Object, e As EventArgs) Handles ControloOrc.Click, ControloOrcMenuItem.Click
        If LVOrcManutencao.SelectedItems.Count <> 0 Then
            ControloOrcamento()
        Else
            MsgBox(Funções.LoadString("F2470"), vbInformation, Funções.LoadString("F0020"))
        End If
    End Sub

    Private Sub EncerrarOrc_Click(sender As Object, e As EventArgs) Handles EncerrarOrc.Click, EncerrarOrcMenuItem.Click
        ' Closing requires the license check, then the access check, and only then a selection;
        ' the no-selection message appears only after both checks have passed.
        If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
            If Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) Then
                If LVOrcManutencao.SelectedItems.Count <> 0 Then
                    EncerrarOrçamento()
                Else
                    MsgBox(Funções.LoadString("F2470"), vbInformation, Funções.LoadString("F0020"))
                End If
            End If
        End If
    End Sub

    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
            If Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) Then
                If LVOrcManutencao.SelectedItems.Count <> 0 Then
                    ExcluirOrcamento()
                Else
                    MsgBox(Funções.LoadString("F2470"), vbInformation, Funções.LoadString("F0020"))
                End If
            End If
        End If
    End Sub

    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        If LVOrcManutencao.SelectedItems.Count <> 0 Then
            ImprimirOrcamento()
        Else
            MsgBox(Funções.LoadString("F2470"), vbInformation, Funções.LoadString("F0020"))
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other data actions, including does not require a selected row.
    ''' </summary>
    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
            If Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) Then
                IncluirOrcamento()
            End If
        End If
    End Sub

    Private Sub LVOrcManutencao_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVOrcManutencao.ColumnClick
        ' Only column 2 is compared numerically; columns 0 and 1 are compared as text, and Data is
        ' cleared for all three.
        Select Case e.Column
            Case 0 : CSOrcManutencao.Data = False
                CSOrcManutencao.Numeric = False
            Case 1 : CSOrcManutencao.Data = False
                CSOrcManutencao.Numeric = False
            Case 2 : CSOrcManutencao.Data = False
                CSOrcManutencao.Numeric = True
        End Select
        ' Clicking the current sort column flips its direction; clicking a different column
        ' switches to it in ascending order. For example, clicking column 2 twice starting from
        ' column 0 gives column 2 ascending, then column 2 descending.
        If (e.Column = CSOrcManutencao.SortColumn) Then
            CSOrcManutencao.Order = If(CSOrcManutencao.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSOrcManutencao.SortColumn = e.Column
            CSOrcManutencao.Order = SortOrder.Ascending
        End If
        ' Reassigning the sorter and calling Sort reorders the existing rows immediately without
        ' querying the database again.
        LVOrcManutencao.ListViewItemSorter = CSOrcManutencao
        LVOrcManutencao.Sort()
    End Sub

    Private Sub LVOrcManutencao_DoubleClick(sender As Object, e As EventArgs) Handles LVOrcManutencao.DoubleClick
        ' Double-click and Enter open the record silently when nothing is selected, unlike the
        ' toolbar Abrir button, which shows a message.
        If LVOrcManutencao.SelectedItems.Count <> 0 Then
            AbrirOrcamento()
        End If
    End Sub

    Private Sub LVOrcManutencao_KeyDown(sender As Object, e As KeyEventArgs) Handles LVOrcManutencao.KeyDown
        If LVOrcManutencao.SelectedItems.Count <> 0 Then
            If e.KeyCode = Keys.Enter Then AbrirOrcamento()
        End If
    End Sub

    Private Sub OrcAbertos_Click(sender As Object, e As EventArgs) Handles OrcAbertos.Click, OrcAbertosMenuItem.Click
        ' The toolbar button is the reference state: it is toggled and then copied to the menu
        ' item, so both stay in step whichever one was clicked, and the list is reloaded with the
        ' new filter.
        OrcAbertos.Checked = Not OrcAbertos.Checked
        OrcAbertosMenuItem.Checked = OrcAbertos.Checked
        AbrirOrcManutencao()
    End Sub

    Private Sub Orcamentos_Click(sender As Object, e As EventArgs) Handles Orcamentos.Click
        Orcamentos.ShowDropDown()
    End Sub

    Private Sub OrcFechados_Click(sender As Object, e As EventArgs) Handles OrcFechados.Click, OrcFechadosMenuItem.Click
        OrcFechados.Checked = Not OrcFechados.Checked
        OrcFechadosMenuItem.Checked = OrcFechados.Checked
        AbrirOrcManutencao()
    End Sub

    Private Sub Repetir_Click(sender As Object, e As EventArgs) Handles Repetir.Click, RepetirMenuItem.Click
        If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
            If Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) Then
                If LVOrcManutencao.SelectedItems.Count <> 0 Then
                    RepetirOrcamento()
                Else
                    MsgBox(Funções.LoadString("F2470"), vbInformation, Funções.LoadString("F0020"))
                End If
            End If
        End If
    End Sub

    Public Sub AbrirOrcamento()
        ' The list is not reloaded after this dialog closes; focus simply returns to it.
        Dim Incluir As New RegOrcManut
        Incluir.Tag = "AbrirOrcManut"
        Incluir.ShowDialog()
        LVOrcManutencao.Select()
        LVOrcManutencao.Focus()
    End Sub

    Public Sub AbrirOrcManutencao()
        Dim Comando As String = String.Empty
        ' Both toggles checked leaves Comando empty, so every row is selected; open only keeps
        ' FlgOrcEnc null or false; closed only keeps FlgOrcEnc true; neither clears the list and
        ' shows a message.
        If OrcAbertos.Checked Or OrcFechados.Checked Then
            If OrcAbertos.Checked And Not OrcFechados.Checked Then
                ' The JET branch compares against True/False and the SQL branch against 1/0; with
                ' any other MotorBD value Comando stays empty and every row is loaded.
                If Propriedades.MotorBD = "JET" Then
                    Comando = "WHERE FlgOrcEnc IS NULL OR FlgOrcEnc = False"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Comando = "WHERE FlgOrcEnc IS NULL OR FlgOrcEnc = 0"
                End If
            ElseIf Not OrcAbertos.Checked And OrcFechados.Checked Then
                If Propriedades.MotorBD = "JET" Then
                    Comando = "WHERE FlgOrcEnc = True"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Comando = "WHERE FlgOrcEnc = 1"
                End If
            End If
            Comando = "SELECT UltOrcMto, CodOrcMto, DscOrcMto, TotOrcMto, FlgOrcEnc FROM Orca " & Comando
            CarregarOrcManutencao(Comando)
        Else
            SLOrcManutencao.Text = ""
            LVOrcManutencao.Items.Clear()
            MsgBox(Funções.LoadString("F2490"), vbInformation, Funções.LoadString("F0020"))
            LVOrcManutencao.Select()
            LVOrcManutencao.Focus()
        End If
    End Sub

    Public Sub CarregarOrcManutencao(ByVal Command As String)
        Dim LVItemArray As New List(Of ListViewItem)
        ' The sorter is detached and BeginUpdate is called before filling, so adding rows does not
        ' trigger repeated sorting and repainting.
        LVOrcManutencao.Items.Clear()
        LVOrcManutencao.ListViewItemSorter = Nothing
        LVOrcManutencao.BeginUpdate()
        SLOrcManutencao.Text = ""
        ' DoEvents lets the cleared list and the blank status text repaint before the query
        ' starts.
        Application.DoEvents()
        ' Carregar Registos do Orçamento na Tabela Orca
        Using DS As DataSet = Funções.BDSelect(Command)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        ' Rows without UltOrcMto are skipped, because that value becomes the Tag
                        ' that the close, delete and print actions use as the key.
                        If Not DR.IsNull("UltOrcMto") Then
                            Dim LVItem As New ListViewItem With {
                                .Tag = DR("UltOrcMto")
                            }
                            ' Null or empty codes and descriptions both display as an empty
                            ' string.
                            LVItem.Text = If(Not DR.IsNull("CodOrcMto") AndAlso DR("CodOrcMto") <> "", DR("CodOrcMto"), "")
                            LVItem.SubItems.Add(If(Not DR.IsNull("DscOrcMto") AndAlso DR("DscOrcMto") <> "", DR("DscOrcMto"), ""))
                            ' A null total is shown as 0 after passing through CDbl and the
                            ' ToDecimal extension.
                            LVItem.SubItems.Add(CDbl(If(Not DR.IsNull("TotOrcMto"), DR("TotOrcMto"), 0)).ToDecimal)
                            If Not DR.IsNull("FlgOrcEnc") Then
                                ' Closed records are shown in gray; this is how they are told
                                ' apart when both toggles are checked.
                                If CBool(DR("FlgOrcEnc")) Then LVItem.ForeColor = Color.Gray
                            End If
                            LVItemArray.Add(LVItem)
                        End If
                    Next
                    ' Rows are added in one AddRange after the loop, so an exception in any row
                    ' leaves the list empty and only the Erro dialog appears with the exception
                    ' message.
                    LVOrcManutencao.Items.AddRange(LVItemArray.ToArray)
                Catch ex As Exception
                    Dim Erro As New Erro With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using
        With LVOrcManutencao
            ' The sorter is reattached before EndUpdate and Sort, so the loaded rows follow the
            ' last chosen column and direction.
            .ListViewItemSorter = CSOrcManutencao
            .EndUpdate()
            .Sort()
            ' Selecionar Primeira Linha
            If .Items.Count <> 0 Then
                ' The first row is selected so that the actions that require a selection work
                ' immediately after a reload.
                .Items(0).Selected = True
                .Items(0).Focused = True
            End If
            ' Mensagens Barra de Estado
            SLOrcManutencao.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2619"), "")
            ' The status text above shows the row count followed by the loaded label, for example
            ' 12 rows gives "12 " plus that label, and stays empty when there are no rows.
            .Focus()
            .Select()
        End With
        ' Redimensionar ListViews Página
        Funções.RedimListView(LVOrcManutencao)
    End Sub

    Public Sub ControloOrcamento()
        Dim Incluir As New ControloOrc
        Incluir.ShowDialog()
        LVOrcManutencao.Select()
        LVOrcManutencao.Focus()
    End Sub

    Public Sub EncerrarOrçamento()
        Dim Query As String = String.Empty
        Dim EncOrc As Boolean = True
        With LVOrcManutencao
            ' Determinar Estado de Encerramento do Orçamento
            Query = "SELECT FlgOrcEnc FROM Orca WHERE UltOrcMto = " & .SelectedItems(0).Tag
            Using DS As DataSet = Funções.BDSelect(Query)
                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' Any exception while reading the flag is swallowed, leaving EncOrc at
                            ' True.
                            EncOrc = If(Not DS.Tables(0).Rows(0).IsNull("FlgOrcEnc"), DS.Tables(0).Rows(0)("FlgOrcEnc"), False)
                        Catch ex As Exception
                        End Try
                    End If
                End If
                DS.Clear()
            End Using
            If Not EncOrc Then
                ' The row index is captured before the dialog opens so that the same row can be
                ' updated once the dialog returns OK.
                Dim Inx As Integer = .SelectedItems(0).Index
                Dim Incluir As New EncerrarOrc With {.CodOrcManut = CInt(LVOrcManutencao.SelectedItems(0).Tag)}
                If Incluir.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Closing is reached only for open rows, so if the closed toggle is checked
                    ' both toggles are on and the row stays, grayed; with only open rows shown,
                    ' the row is removed.
                    If OrcFechados.Checked Then
                        .Items(Inx).ForeColor = Color.Gray
                    Else
                        .Items.RemoveAt(Inx)
                    End If
                    ' After RemoveAt there is normally no selection left, so EnsureVisible runs
                    ' mainly when the row was kept and grayed.
                    If .SelectedItems.Count <> 0 Then .SelectedItems(0).EnsureVisible()
                End If
            Else
                MsgBox(Funções.LoadString("F2495"), vbExclamation, Funções.LoadString("F0020"))
            End If
            ' The count is recomputed whether the dialog was confirmed, cancelled or the warning
            ' was shown.
            SLOrcManutencao.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2619"), "")
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub ExcluirOrcamento()
        With LVOrcManutencao
            ' The confirmation shows the code and description, and No is the default button.
            If MsgBox(Funções.LoadString("F2483") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?", vbQuestion + vbYesNo + vbDefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                ' The related rows in RelOrcCen and ResOrca are deleted only if the Orca delete
                ' reports success; the results of those two deletes are not checked.
                If Funções.BDDelete("DELETE FROM Orca WHERE UltOrcMto = " & .SelectedItems(0).Tag) Then
                    Funções.BDDelete("DELETE FROM RelOrcCen WHERE UltOrcMto = " & .SelectedItems(0).Tag)
                    Funções.BDDelete("DELETE FROM ResOrca WHERE UltOrcMto = " & .SelectedItems(0).Tag)
                    ' The selection moves to the row now at the same index, or to the last row
                    ' when the deleted row was last. For example, with 5 rows, deleting index 4
                    ' leaves 4 rows, so Inx becomes 3.
                    Dim Inx As Integer = .SelectedItems(0).Index
                    .Items.RemoveAt(Inx)
                    If .Items.Count <> 0 Then
                        If .Items.Count <= Inx Then
                            Inx = .Items.Count - 1
                        End If
                        .Items(Inx).Selected = True
                        .Items(Inx).Focused = True
                        .Items(Inx).EnsureVisible()
                        SLOrcManutencao.Text = .Items.Count & " " & Funções.LoadString("F2619")
                    Else
                        SLOrcManutencao.Text = ""
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub ImprimirOrcamento()
        ' Funções para Limitação de Acesso com Centro de Custos
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            CondImprimir = "AND ({RelOrcCen.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {RelOrcCen.CodCenCst} LIKE '" & CStr(Funções.FixString(Principal.LoginEntidade.CodeText & ".")).ToChildTreePrint & "') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            CondImprimir = "AND (IsNull({RelOrcCen.CodCenCst}) OR {RelOrcCen.CodCenCst} = '') "
        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                CondImprimir = "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                CondImprimir = "AND (IsNull({RelOrcCen.CodCenCst}) OR {RelOrcCen.CodCenCst} = '') "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                CondImprimir = "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            End If
        End If
        ' Condição restricts the report to the selected record's UltOrcMto, and Condição1 carries
        ' the access filter built above.
        Dim Imprimir As New Imprimir With {.Tag = "OrcManut", .Condição = "{Orca.UltOrcMto} = " & LVOrcManutencao.SelectedItems(0).Tag, .Condição1 = CondImprimir}
        Imprimir.ShowDialog()
    End Sub

    Public Sub IncluirOrcamento()
        Dim Incluir As New RegOrcManut
        Incluir.Tag = "IncluirOrcManut"
        Incluir.ShowDialog()
        ' The list is not reloaded after including, so the status text only recounts the rows
        ' already present.
        SLOrcManutencao.Text = If(LVOrcManutencao.Items.Count <> 0, LVOrcManutencao.Items.Count & " " & Funções.LoadString("F2619"), "")
        LVOrcManutencao.Select()
        LVOrcManutencao.Focus()
    End Sub

    Public Sub RepetirOrcamento()
        Dim Repetir As New RegOrcManut
        Repetir.Tag = "RepetirOrcManut"
        Repetir.ShowDialog()
        ' As with including, no reload happens after repeating; only the status text is recomputed
        ' from the current rows.
        SLOrcManutencao.Text = If(LVOrcManutencao.Items.Count <> 0, LVOrcManutencao.Items.Count & " " & Funções.LoadString("F2619"), "")
        LVOrcManutencao.Select()
        LVOrcManutencao.Focus()
    End Sub

End Class
