' Holds main-form actions that open modal dialogs and then update the form's shared state: the
' database switch, custom fields, the workload selection of work orders, the warehouse and the
' user's cost centre. BaseDados pauses background indicator workers and polling timers before its
' dialog, and restarts them only when no database change was registered. The two item loaders
' build a query from a caller-supplied condition and fill LVPrincipal in one batch between
' BeginUpdate and EndUpdate. In append mode they also extend form-level condition strings, one for
' requery and one for printing, with the codes they add. Work-order filtering similarly rebuilds
' CondAbrirOT and CondiçãoImpOT from the orders that are kept.
Partial Public Class Principal
    Inherits System.Windows.Forms.Form




#Region "Metodos"

    ''' <summary>
    ''' Pauses background work, shows the database dialog chosen by product code, and either flags a
    ''' database change (AlterarBD) or resumes exactly what was running before.
    ''' </summary>
    Public Sub BaseDados()


        ' Each flag records whether its worker was busy on entry, so only those workers are
        ' restarted at the end.
        Dim BWIndCustos As Boolean = False
        Dim BWIndIndisponibilidades As Boolean = False
        Dim BWIndOT As Boolean = False
        Dim BWIndPT As Boolean = False
        Dim BWCalcTempos As Boolean = False

        Dim FBD As New ObsaRen.BD
        Dim FBDE As New ObsaRen.BDExpress


        ' CancelAsync only requests cancellation, so the worker may still report IsBusy later; the
        ' restart block checks IsBusy again for that reason.
        If FAguardarIndicadores.BWCalcTempos.IsBusy Then
            FAguardarIndicadores.BWCalcTempos.CancelAsync()
            BWCalcTempos = True
        End If
        If FAguardarIndicadores.BWIndCustos.IsBusy Then
            FAguardarIndicadores.BWIndCustos.CancelAsync()
            BWIndCustos = True
        End If
        If FAguardarIndicadores.BWIndIndisponibilidades.IsBusy Then
            FAguardarIndicadores.BWIndIndisponibilidades.CancelAsync()
            BWIndIndisponibilidades = True
        End If
        If FAguardarIndicadores.BWIndOT.IsBusy Then
            FAguardarIndicadores.BWIndOT.CancelAsync()
            BWIndOT = True
        End If
        If FAguardarIndicadores.BWIndPT.IsBusy Then
            FAguardarIndicadores.BWIndPT.CancelAsync()
            BWIndPT = True
        End If

        ' Request polling and the licence timer are stopped so they cannot tick while the modal
        ' dialog is open.
        PedManutenção.TPedidosMan.Stop()
        PedArmazem.TPedidos.Stop()
        PedCompra.TPedidos.Stop()

        TDataLic.Stop()
        ' Lets pending window messages, such as queued timer ticks or worker callbacks, be
        ' processed before the dialog blocks the thread.
        System.Windows.Forms.Application.DoEvents()

        ' Codes without the E suffix use the BD dialog, which also receives the login user;
        ' E-suffixed codes use BDExpress. Any other code shows no dialog and falls through to the
        ' resume block.
        If Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then

            With FBD
                .Produto = Produto
                .UtilizadorLogin = Utilizador
                .ShowDialog(Me)

                ' Only OK together with RegAlterado counts as a change; Cancel, or OK with nothing
                ' changed, leads to a plain resume.
                If .DialogResult = System.Windows.Forms.DialogResult.OK Then

                    If .RegAlterado Then

                        If Produto = "AWW" Then
                            'Alterar base de dados, Gestão Regulamentos e EC+/GM
                            MsgBox(Funções.LoadString("F1513"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        ElseIf Produto = "IWW" Then
                            'Alterar base de dados, Gestão Regulamentos e EC+/GM
                            MsgBox(Funções.LoadString("F1050"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        ElseIf Produto = "MWW" Then
                            'Alterar base de dados, Gestão Regulamentos e EC+/GM
                            MsgBox(Funções.LoadString("F1748"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        End If

                        ' AlterarBD = True also skips the resume block below, so workers and
                        ' timers stay stopped after a database change.
                        AlterarBD = True
                        Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                End If
            End With

        ElseIf Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE" Then

            With FBDE
                .Produto = Produto
                .ShowDialog(Me)

                If .DialogResult = System.Windows.Forms.DialogResult.OK Then

                    If .RegAlterado Then

                        If Produto = "AWWE" Then
                            'Alterar base de dados, Gestão Regulamentos e EC+/GM
                            MsgBox(Funções.LoadString("F1777"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        ElseIf Produto = "IWWE" Then
                            'Alterar base de dados, Gestão Regulamentos e EC+/GM
                            MsgBox(Funções.LoadString("F1755"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        ElseIf Produto = "MWWE" Then
                            'Alterar base de dados, Gestão Regulamentos e EC+/GM
                            MsgBox(Funções.LoadString("F1778"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        End If

                        AlterarBD = True
                        Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                End If
            End With
        End If
        ' AlterarBD is a form field, so if an earlier call already set it, nothing is resumed here
        ' either.
        If Not AlterarBD Then

            ' Restart only workers flagged on entry. A worker still finishing its cancellation is
            ' skipped, because RunWorkerAsync on a busy BackgroundWorker throws.
            If BWCalcTempos AndAlso Not FAguardarIndicadores.BWCalcTempos.IsBusy Then FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
            If BWIndCustos AndAlso Not FAguardarIndicadores.BWIndCustos.IsBusy Then FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
            If BWIndIndisponibilidades AndAlso Not FAguardarIndicadores.BWIndIndisponibilidades.IsBusy Then FAguardarIndicadores.BWIndIndisponibilidades.RunWorkerAsync()
            If BWIndOT AndAlso Not FAguardarIndicadores.BWIndOT.IsBusy Then FAguardarIndicadores.BWIndOT.RunWorkerAsync()
            If BWIndPT AndAlso Not FAguardarIndicadores.BWIndPT.IsBusy Then FAguardarIndicadores.BWIndPT.RunWorkerAsync()

            PedManutenção.TPedidosMan.Start()
            PedArmazem.TPedidos.Start()
            PedCompra.TPedidos.Start()

            TDataLic.Start()

        End If

    End Sub

    ''' <summary>
    ''' Shows the custom fields dialog and, in the Trabalhos module, refreshes work-order counts
    ''' when either web status checkbox differs from the OTParam values held before the dialog.
    ''' </summary>
    Public Sub CamposPersonalizados()


        Dim FCP As New CamposPersonalizados

        Dim EstExecutarAnterior As Boolean
        Dim EstAprovarAnterior As Boolean

        ' Values are captured before ShowDialog so the comparison afterwards detects what the
        ' dialog changed.
        With Me.Propriedades.OTParam
            EstAprovarAnterior = .EstadoAprovar
            EstExecutarAnterior = .EstadoExecutar
        End With

        FCP.ShowDialog(Me)

        ' The comparison runs whatever DialogResult the dialog returned.
        If Modulo = "Trabalhos" AndAlso ((FCP.CBMWWWEBEstadoExecutar.Checked <> EstExecutarAnterior) Or (FCP.CBMWWWEBEstadoAprovar.Checked <> EstAprovarAnterior)) Then

            ' At 500 or more loaded orders, the list, counters, clear button and filter flag are
            ' reset before recounting. Below 500, the loaded list is kept and only the counts are
            ' refreshed.
            If LVOTS.Count >= 500 Then
                LVOTS.Clear()
                LVPrincipalOT.SetObjects(LVOTS)
                NroOTS = New ObsaRen.OTNumero
                LBLVLimpar.Enabled = False
                Filtro = False
            End If
            Me.ActualizarNumeroOT()
        End If


    End Sub

    ''' <summary>
    ''' After access check MAN021, shows the workload dialog and, on OK, narrows LVOTS to the orders
    ''' listed there, rebuilding the open and print conditions from them.
    ''' </summary>
    Public Sub CargaTrabalhos()

        Dim LVOTNova As New List(Of ObsaRen.PrincipalOTObjListView)
        Dim FCargaTrab As CargaTrab

        If Funções.VerificarAcesso(Utilizador, "MAN021", True) Then

            ' With no scheduled orders there is nothing to distribute, so only an information
            ' message is shown.
            If NroOTS.Programados = 0 Then
                MsgBox(Funções.LoadString("F5002"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else

                FCargaTrab = New CargaTrab
                FCargaTrab.ShowDialog()

                If FCargaTrab.DialogResult = Windows.Forms.DialogResult.OK Then

                    ' Both conditions are reset so they describe only this selection, not earlier
                    ' filters.
                    CondAbrirOT = ""
                    CondiçãoImpOT = ""

                    For Each ItemOT As ListViewItem In FCargaTrab.LVOT.Items
                        ' Dialog rows are matched to loaded orders by Codigo against the row Tag;
                        ' rows with no match in LVOTS are dropped.
                        Dim LZITEM As ObsaRen.PrincipalOTObjListView = LVOTS.FirstOrDefault(Function(p) p.Codigo = ItemOT.Tag)

                        If LZITEM IsNot Nothing Then
                            LVOTNova.Add(LZITEM)
                            ' For kept codes A1 and B2, after the closing bracket: "AND
                            ' (Calibra.CodOrdClb = 'A1' OR Calibra.CodOrdClb = 'B2')". The print
                            ' condition is identical but uses {Calibra.CodOrdClb} field syntax.
                            CondAbrirOT &= If(CondAbrirOT = "", "AND (", "OR ") &
                                            "Calibra.CodOrdClb = '" & Funções.FixString(LZITEM.Codigo) & "' "

                            CondiçãoImpOT &= If(CondiçãoImpOT = "", "AND (", "OR ") &
                                            "{Calibra.CodOrdClb} = '" & Funções.FixString(LZITEM.Codigo) & "' "

                        End If

                    Next

                    ' The closing bracket is added only when something matched; an empty selection
                    ' leaves both conditions empty.
                    If CondAbrirOT <> "" Then
                        CondAbrirOT = CondAbrirOT.Trim & ")"
                        CondiçãoImpOT = CondiçãoImpOT.Trim & ")"
                    End If

                    ' LVOTNova is a separate list, so clearing LVOTS does not lose the kept orders
                    ' before they are re-added.
                    LVOTS.Clear()
                    LVOTS.AddRange(LVOTNova.ToArray)
                    LVPrincipalOT.SetObjects(LVOTS)
                    ' Counters are replaced wholesale: only Programados is set, to the number of
                    ' kept orders.
                    NroOTS = New ObsaRen.OTNumero With {
                        .Programados = LVOTNova.Count
                    }
                    Me.ActualizarNumeroOT()

                End If
            End If
        End If

        ' Focus returns to the main list on every path, including denied access and a cancelled
        ' dialog.
        LVPrincipal.Select()
        LVPrincipal.Focus()

    End Sub

    ''' <summary>
    ''' Reloads the warehouse record, pushes its code to properties, requests and the materials
    ''' selector, syncs the dashboard combo and cost column, then rechecks material requests if the
    ''' code changed.
    ''' </summary>
    Public Sub CarregarArmazem()

        Dim FDashBoardArmazem As New DashBoardArmazem
        ' The previous code is saved before the reload for the comparison at the end.
        Dim LArmazem As String = Propriedades.Armazem

        Dim LZArmazem As ObsaRen.Parametros.Armazem = Me.RegArmazem


        Parametros.CarregarArmazem(Me.RegArmazem, Utilizador, True)
        Me.Propriedades.Armazem = RegArmazem.CodArmazem
        PedArmazem.CodArmazem = RegArmazem.CodArmazem
        PedArmazem.PrimeiraVez = True
        MateriaisArmazem.CodeText = RegArmazem.CodArmazem

        ' An empty code means no warehouse, so the description is cleared instead of uppercasing
        ' Texto.
        If RegArmazem.CodArmazem <> "" Then
            MateriaisArmazem.ValueText = RegArmazem.Texto.ToUpper
        Else
            MateriaisArmazem.ValueText = ""
        End If

        ' The dashboard combo is synced only when the code is found in Armazens; otherwise its
        ' selection is left as it was.
        FDashBoardArmazem = Armazens.FirstOrDefault(Function(p) p.CodArmazem = LZArmazem.CodArmazem)

        If FDashBoardArmazem IsNot Nothing Then
            ' Tag reads "Bloqueado" only while the index is set from code, and "Alterar" again
            ' afterwards.
            CBDashboardArmazem.Tag = "Bloqueado"
            CBDashboardArmazem.SelectedIndex = Armazens.IndexOf(FDashBoardArmazem)
            CBDashboardArmazem.Tag = "Alterar"
        End If

        ' The warehouse view's cost column (the sixth) is relabelled; the currency code is added
        ' in parentheses only when one is set.
        If LVPrincipal.Tag = "MateriaisArmazem" Then
            LVPrincipal.Columns(5).Text = Funções.LoadString("F0200") & If(RegArmazem.CodMoeda <> "", " (" & RegArmazem.CodMoeda & ")", "")
        End If


        ' Material requests are rechecked only when the warehouse code actually differs from the
        ' one on entry.
        If LArmazem <> MateriaisArmazem.CodeText Then VerificarPedidosMateriais()

    End Sub

    ''' <summary>
    ''' Queries warehouse items and fills LVPrincipal. ApagarListagem True replaces the list. False
    ''' merges: rows already shown are selected, and new rows are added selected, with their codes
    ''' appended to the requery and print conditions.
    ''' </summary>
    Public Sub CarregarArtigosArmazem(Condicao As String, ApagarListagem As Boolean)

        Dim EIdioma As Integer = Propriedades.Idioma
        Dim LVObjTemp As New List(Of ListViewItem)

        Dim CldCusto As Double
        Dim CldSitMin As Double
        Dim CldStkSeg As Double
        Dim SQLCmd As String

        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        If ApagarListagem Then
            'Limpa ListView
            LVPrincipal.Items.Clear()
        Else
            LVPrincipal.SelectedItems.Clear()
        End If
        ' The sorter is removed while filling and set again at the end, so additions are not
        ' re-sorted one by one.
        LVPrincipal.ListViewItemSorter = Nothing

        LVPrincipal.BeginUpdate()
        StatusItem.Text = ""
        System.Windows.Forms.Application.DoEvents()

        ' Condicao is inserted right after FROM, so the caller must supply the WHERE. The per-user
        ' clause starts with AND and is added only when NroNormaMateriais is non-zero.
        SQLCmd = "SELECT DISTINCT Artigos.CodArtigo, " & DscParam.DscMestreArtigos(EIdioma) & ", Artigos.LocLzcArt, Artigos.SldExsArt, MestreArtigos.UndArtigo, Artigos.CstMedArt, Artigos.SitMinArt, Artigos.StkSegArt, Artigos.FlgArtIna " &
                 "FROM ((Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " &
                 "" & Condicao &
                 "" & If(Utilizador.NroNormaMateriais = 0, "", "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "' ")

        Using DbSet As System.Data.DataSet = Funções.BDSelect(SQLCmd)
            With DbSet
                If .Tables.Count <> 0 Then
                    With .Tables(0)
                        Try
                            For Each ZRow As System.Data.DataRow In .Rows
                                ' Rows with a null or empty item code are skipped.
                                If Not ZRow.IsNull("CodArtigo") AndAlso ZRow("CodArtigo") <> "" Then
                                    Dim ExisteItem As Boolean = False
                                    Dim ZItem As New ListViewItem
                                    If Not ApagarListagem Then
                                        ' The count check is needed because startIndex 0 is out of
                                        ' range on an empty list. The search looks at item text
                                        ' only, with a whole-text rather than prefix match.
                                        ZItem = If(LVPrincipal.Items.Count = 0, Nothing, LVPrincipal.FindItemWithText(ZRow("CodArtigo"), False, 0, False))
                                        If ZItem IsNot Nothing Then
                                            ZItem.Selected = True
                                            ZItem.Focused = True
                                            ExisteItem = True
                                        End If
                                    End If

                                    If Not ExisteItem Then
                                        ZItem = New ListViewItem With {
                                            .Text = ZRow("CodArtigo")
                                        }
                                        ZItem.SubItems.Add(DscParam.DscMestreArtigos(ZRow, EIdioma, False))
                                        ZItem.SubItems _
                                    .Add(If(Not ZRow.IsNull("LocLzcArt"), ZRow("LocLzcArt"), ""))
                                        ' Despite its name, CldCusto holds the stock balance
                                        ' (SldExsArt), and it drives the status icon below.
                                        CldCusto = If(Not ZRow.IsNull("SldExsArt"), ZRow("SldExsArt"), 0)
                                        ZItem.SubItems.Add(CldCusto.ToDecimal)
                                        CldSitMin = If(Not ZRow.IsNull("SitMinArt"), ZRow("SitMinArt"), 0)
                                        CldStkSeg = If(Not ZRow.IsNull("StkSegArt"), ZRow("StkSegArt"), 0)
                                        ZItem.SubItems _
                                    .Add(If(Not ZRow.IsNull("UndArtigo"), ZRow("UndArtigo"), ""))
                                        ZItem.SubItems _
                                    .Add(CDbl(If(Not ZRow.IsNull("CstMedArt"), ZRow("CstMedArt"), 0)).ToString("#,##0.000"))
                                        ' Inactive items are shown grey with icon 29 whatever
                                        ' their stock.
                                        If (Not ZRow.IsNull("FlgArtIna")) AndAlso CBool(ZRow("FlgArtIna")) Then
                                            ZItem.ForeColor = Color.Gray
                                            ZItem.ImageIndex = 29
                                        Else
                                            ZItem.ForeColor = System.Drawing.SystemColors.ControlText
                                            ' With SitMin 10 and StkSeg 4: balance 12 gives 30, 7
                                            ' gives 31, 4 gives 32. SitMin 0 always gives 35.
                                            ' Every non-zero SitMin case gets one of 30, 31 or 32.
                                            If CldSitMin = 0 Then
                                                '#Normal
                                                ZItem.ImageIndex = 35
                                            Else
                                                'Saldo Actual > Saldo Minimo
                                                If CldCusto > CldSitMin Then
                                                    ZItem.ImageIndex = 30
                                                    'Saldo Actual <= Saldo Minimo e Saldo Actual > Stock de Segurança
                                                ElseIf CldCusto <= CldSitMin And CldCusto > CldStkSeg Then
                                                    ZItem.ImageIndex = 31
                                                    'Saldo Actual <= Stock de Segurança
                                                ElseIf CldCusto <= CldStkSeg Then
                                                    ZItem.ImageIndex = 32
                                                End If
                                            End If
                                        End If
                                        If ApagarListagem Then
                                            LVObjTemp.Add(ZItem)
                                        Else
                                            ZItem.Selected = True
                                            ZItem.Focused = True

                                            LVObjTemp.Add(ZItem)
                                            ' The first added item opens with WHERE and later ones
                                            ' join with OR, for example "WHERE (Artigos.CodArmaze
                                            ' = 'W' AND Artigos.CodArtigo = 'X') OR (...)". These
                                            ' fields are not reset in this method, so they keep
                                            ' growing across appends.
                                            CondiçãoMateriaisArmazem &=
                                                If(CondiçãoMateriaisArmazem = "", "WHERE ", "OR ") &
                                                "(Artigos.CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "' AND " &
                                                "Artigos.CodArtigo = '" & Funções.FixString(ZRow("CodArtigo")) & "') "

                                            ' The print variant has no leading keyword and uses
                                            ' {Table.Field} syntax.
                                            CondiçãoImpMateriaisArmazem &=
                                                If(CondiçãoImpMateriaisArmazem = "", "", "OR ") &
                                                "({Artigos.CodArmaze} = '" & Funções.FixString(MateriaisArmazem.CodeText) & "' AND " &
                                                "{Artigos.CodArtigo} = '" & Funções.FixString(ZRow("CodArtigo")) & "') "

                                        End If
                                    End If
                                End If

                            Next
                            ' Items are added in one batch; an exception inside the loop skips
                            ' this, so nothing from that query is shown.
                            If LVObjTemp.Count <> 0 Then
                                ' Adiciona items ao list view
                                LVPrincipal.Items.AddRange(LVObjTemp.ToArray())
                            End If

                        Catch ex As Exception
                            ' Any exception while reading rows is reported in the error dialog
                            ' instead of being rethrown.
                            Dim FErro As New ObsaRen.Erro With {
                                .Produto = Produto
                            }
                            FErro.CodErro.Text = ex.Message
                            FErro.ShowDialog()
                        End Try
                    End With
                End If
                .Clear()
            End With
        End Using
        Me.SaveListView()
        LVPrincipal.ListViewItemSorter = CSArtigosArmazem
        LVPrincipal.Sort()

        Funções.RedimListView(Me.LVPrincipal)

        LVPrincipal.EndUpdate()

        ' The empty-result message also appears in append mode if the list ends up empty.
        If LVPrincipal.Items.Count <> 0 Then
            StatusItem.Text = LVPrincipal.Items.Count & " " & Funções.LoadString("F0431")
            LBLVLimpar.Enabled = True
        Else
            StatusItem.Text = ""
            LBLVLimpar.Enabled = False
            MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        Me.Cursor = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Does the same as CarregarArtigosArmazem for master items, with no warehouse or stock
    ''' columns.
    ''' </summary>
    Public Sub CarregarArtigosMestreArtigos(Condicao As String, ApagarListagem As Boolean)

        Dim EIdioma As Integer = Propriedades.Idioma

        Dim LVObjTemp As New List(Of ListViewItem)

        Dim SQLCmd As String

        Me.Cursor = Windows.Forms.Cursors.WaitCursor

        If ApagarListagem Then
            'Limpa ListView
            LVPrincipal.Items.Clear()
        Else
            LVPrincipal.SelectedItems.Clear()
        End If

        LVPrincipal.ListViewItemSorter = Nothing
        LVPrincipal.BeginUpdate()
        StatusItem.Text = ""
        System.Windows.Forms.Application.DoEvents()

        ' Only MestreArtigos and ARQ03Func are joined; Condicao and the per-user AND clause follow
        ' the same rules as for warehouse items.
        SQLCmd = "SELECT DISTINCT MestreArtigos.CodArtigo, " & DscParam.DscMestreArtigos(EIdioma) & ", MestreArtigos.UndArtigo, MestreArtigos.CstMedArt, MestreArtigos.FlgArtIna " &
                 "FROM (MestreArtigos LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " &
                 "" & Condicao &
                 "" & If(Utilizador.NroNormaMateriais = 0, "", "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "' ")

        Using DbSet As System.Data.DataSet = Funções.BDSelect(SQLCmd)
            With DbSet
                If .Tables.Count <> 0 Then
                    With .Tables(0)
                        Try
                            For Each ZRow As System.Data.DataRow In .Rows
                                If Not ZRow.IsNull("CodArtigo") AndAlso ZRow("CodArtigo") <> "" Then
                                    Dim ExisteItem As Boolean = False
                                    Dim ZItem As New ListViewItem
                                    If Not ApagarListagem Then
                                        ZItem = If(LVPrincipal.Items.Count = 0, Nothing, LVPrincipal.FindItemWithText(ZRow("CodArtigo"), False, 0, False))
                                        If ZItem IsNot Nothing Then
                                            ZItem.Selected = True
                                            ZItem.Focused = True
                                            ExisteItem = True
                                        End If
                                    End If

                                    If Not ExisteItem Then
                                        ZItem = New ListViewItem With {
                                            .Text = ZRow("CodArtigo")
                                        }
                                        ZItem.SubItems.Add(DscParam.DscMestreArtigos(ZRow, EIdioma, False))
                                        ZItem.SubItems _
                                            .Add(If(Not ZRow.IsNull("UndArtigo"), ZRow("UndArtigo"), ""))
                                        ZItem.SubItems _
                                            .Add(CDbl(If(Not ZRow.IsNull("CstMedArt"), ZRow("CstMedArt"), 0)).ToString("#,##0.000"))

                                        ' Inactive items are grey with icon 29; all others get
                                        ' icon 2, since no stock data is queried here.
                                        ZItem.ForeColor = If((Not ZRow.IsNull("FlgArtIna")) AndAlso CBool(ZRow("FlgArtIna")), Color.Gray, System.Drawing.SystemColors.ControlText)
                                        ZItem.ImageIndex = If((Not ZRow.IsNull("FlgArtIna")) AndAlso CBool(ZRow("FlgArtIna")), 29, 2)

                                        If ApagarListagem Then
                                            LVObjTemp.Add(ZItem)
                                        Else

                                            ZItem.Selected = True
                                            ZItem.Focused = True

                                            LVObjTemp.Add(ZItem)
                                            ' Master-item conditions filter by item code only,
                                            ' with no warehouse term.
                                            CondiçãoMateriaisMestreArtigos &=
                                            If(CondiçãoMateriaisMestreArtigos = "", "WHERE ", "OR ") &
                                            "MestreArtigos.CodArtigo = '" & Funções.FixString(ZRow("CodArtigo")) & "' "

                                            CondiçãoImpMateriaisMestreArtigos &=
                                            If(CondiçãoImpMateriaisMestreArtigos = "", "", "OR ") &
                                            "{MestreArtigos.CodArtigo} = '" & Funções.FixString(ZRow("CodArtigo")) & "' "

                                        End If
                                    End If
                                End If

                            Next
                            If LVObjTemp.Count <> 0 Then
                                ' Adiciona items ao list view
                                LVPrincipal.Items.AddRange(LVObjTemp.ToArray())
                            End If


                        Catch ex As Exception
                            Dim FErro As New ObsaRen.Erro With {
                                .Produto = Produto
                            }
                            FErro.CodErro.Text = ex.Message
                            FErro.ShowDialog()
                        End Try
                    End With
                End If
                .Clear()
            End With
        End Using
        Me.SaveListView()
        LVPrincipal.ListViewItemSorter = CSArtigosMestreArtigos
        LVPrincipal.Sort()

        Funções.RedimListView(Me.LVPrincipal)

        LVPrincipal.EndUpdate()

        If LVPrincipal.Items.Count <> 0 Then
            StatusItem.Text = LVPrincipal.Items.Count & " " & Funções.LoadString("F0431")
            LBLVLimpar.Enabled = True
        Else
            StatusItem.Text = ""
            LBLVLimpar.Enabled = False
            MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        Me.Cursor = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Optionally reloads the user's cost centre. When the Parque entity selector is in cost-centre
    ''' mode, it updates both selectors, client filters, the user record and the local currency.
    ''' </summary>
    Public Sub CarregarCentroCustoUtilizador(RegAlterado As Boolean)

        Dim ACampo(2) As ObsaRen.Functions.Param
        ' All later reads go through this local reference taken before the optional reload.
        Dim ZLRegCentroCusto As ObsaRen.Parametros.CentroCusto = Me.RegCentroCusto

        If RegAlterado Then Parametros.CarregarCentroCusto(RegCentroCusto, Utilizador)

        ' Outside cost-centre mode nothing else happens besides the reload.
        If ParqueEntidade.Tag = "CenCusto" Then

            ParqueEntidade.CodeText = ZLRegCentroCusto.CodCenCusto
            LoginEntidade.CodeText = ZLRegCentroCusto.CodCenCusto

            If ZLRegCentroCusto.CodCenCusto <> "" Then
                ParqueEntidade.ValueText = ZLRegCentroCusto.Texto.ToUpper
                LoginEntidade.ValueText = ZLRegCentroCusto.Texto.ToUpper
            Else
                ParqueEntidade.ValueText = ""
                LoginEntidade.ValueText = ""
            End If

            ' Client filters are enabled only when no cost centre is set and
            ' ParqueEntidade.ShowSplit is True.
            FiltroObjectos.CBCliente.Enabled = ZLRegCentroCusto.CodCenCusto = "" And ParqueEntidade.ShowSplit
            FiltroTrabalhos.CBCliente.Enabled = ZLRegCentroCusto.CodCenCusto = "" And ParqueEntidade.ShowSplit
            FiltroItemCusto.CBCliente.Enabled = ZLRegCentroCusto.CodCenCusto = "" And ParqueEntidade.ShowSplit

            ' The user's record is written only after a reload, and never for the user code
            ' "CYBEREN".
            If RegAlterado And Utilizador.CodFuncionario <> "CYBEREN" Then

                ' The user record is written with three fields: FlgTipEnt "A" when TipoEntidade is
                ' "A", otherwise "I"; the cost-centre code; and CodCliNte cleared to an empty
                ' string.
                ACampo(0).Campo = "FlgTipEnt"
                ACampo(0).Tipo = System.Data.DbType.String
                ACampo(0).Valor = If(Utilizador.TipoEntidade = "A", "A", "I")

                ACampo(1).Campo = "CodCenCst"
                ACampo(1).Tipo = System.Data.DbType.String
                ACampo(1).Valor = ZLRegCentroCusto.CodCenCusto

                ACampo(2).Campo = "CodCliNte"
                ACampo(2).Tipo = System.Data.DbType.String
                ACampo(2).Valor = ""

                Funções.BDActualizar("Funcionario", ACampo, "CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "'")


            End If

            MoedaLocal = If(ZLRegCentroCusto.CodMoeda <> "", ZLRegCentroCusto.CodMoeda, "")

            ' Objects are reloaded only after a change; the data read here is otherwise kept as it
            ' is.
            If RegAlterado Then VerificarCarregamentoObjectos()

        End If
        ZLRegCentroCusto = Nothing
    End Sub

#End Region
End Class
