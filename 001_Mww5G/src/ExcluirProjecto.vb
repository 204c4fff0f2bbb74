' Shows the work orders linked to one project (CodIntProjecto) and, on confirmation, deletes the
' project, either together with those orders or after detaching them. The Load handler builds the
' list columns and calls CarregarOTS. CarregarOTS fills LVOT from Calibra and Cadap and fills the
' Objectos and InputIndOTS fields. When CBOT is ticked and the list has rows, Sim_Click first
' calls ValidarDados. That call can block the deletion, and it also fills Pedidos and
' InputIndPedidos. Sim_Click then deletes dependent rows table by table, deletes each order,
' updates the main window's lists and counters, and queues indicator recalculation on background
' workers. Because these fields are shared between methods, CarregarOTS must run before Sim_Click,
' and ValidarDados must run before the deletion code that reads its lists.
Imports ObsaRen

Public Class ExcluirProjecto

    ''' <summary>
    ''' CSOT is the single sorter shared by Load, the column click handler and CarregarOTS. Its
    ''' SortColumn and Order survive between calls, so a reload keeps the user's last sort and a
    ''' second click on the same column reverses it.
    ''' </summary>
    Private CSOT As New ListViewSorter

    ''' <summary>
    ''' DS is shared by every query in the form: each step replaces it with a new BDSelect result
    ''' and clears it when done. A method must finish with it before the next query overwrites it.
    ''' </summary>
    Private DS As New Data.DataSet
    ''' <summary>
    ''' Each helper is built with the product code of the main window when the form is created.
    ''' Later string lookups and calls on these helpers depend on that value.
    ''' </summary>
    Private Funções As New Functions() With {.Produto = Principal.Produto}
    Private Propriedades As New Properties() With {.Produto = Principal.Produto}
    Private Trabalhos As New ObsaRen.Trabalhos() With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Indicator inputs, one per distinct combination of year, object, system, entity type and
    ''' entity. InputIndCustos is filled in Sim_Click from Cadap before those rows are deleted.
    ''' InputIndOTS is filled by CarregarOTS. InputIndPedidos is filled by ValidarDados.
    ''' </summary>
    Private InputIndCustos As New List(Of ObsaRen.InputIndicador)
    Private InputIndOTS As New List(Of ObsaRen.InputIndicador)
    Private InputIndPedidos As New List(Of ObsaRen.InputIndicador)

    ''' <summary>
    ''' Objectos holds the distinct object codes of the listed orders, filled by CarregarOTS and
    ''' refreshed after deletion. Pedidos gets one entry for each CalibraPTs row read by
    ''' ValidarDados.
    ''' </summary>
    Private Objectos As New List(Of String)
    Private Pedidos As New List(Of String)

    ' Argumentos para eliminar um projecto
    Public CodIntProjecto As Integer

    ''' <summary>
    ''' Builds the designer controls first, so that ImageList exists before icons are added to it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Images are added in key order, so each one's position in the list equals its key.
        ' CarregarOTS sets ImageIndex by number (0, 1, 2, 3, 4, 6, 7, 8), so inserting or
        ' reordering an image here changes which icon each status shows.
        With ImageList
            .Images.Add("0", My.Resources.OTVerde)
            .Images.Add("1", My.Resources.OTAmarela)
            .Images.Add("2", My.Resources.OTVermelha)
            .Images.Add("3", My.Resources.OTEmCurso)
            .Images.Add("4", My.Resources.OTTerminada)
            .Images.Add("5", My.Resources.OTDataLimite)
            .Images.Add("6", My.Resources.ObjectoInactivo)
            .Images.Add("7", My.Resources.OTEncerrada)
            .Images.Add("8", My.Resources.OTLaranja)
        End With

    End Sub
    ' Fecha a janela
    Private Sub ExcluirProjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Verifica se é para fechar a janela
        If e.KeyCode = Keys.Escape Then

            ' Limpa da memória o dataset
            DS.Clear()

            ' Retorna sem ter eliminado nenhum projecto
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        End If

    End Sub
    ' Inicilização do Form 
    Private Sub ExcluirProjecto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Window title, checkbox and button captions come from string resources looked up by key.
        With Funções

            ' Idioma
            Me.Text = .LoadString("F3773")
            CBOT.Text = .LoadString("F3774")

            Sim.Text = .LoadString("F0067")
            Nao.Text = .LoadString("F0068")

        End With

        ' Preenche o Cabeçalho do ListView LVOT
        With LVOT

            .Clear()

            ' Columns 0 to 2 hold left-aligned text and columns 3 to 6 hold right-aligned hour
            ' values. This split matches the Numeric flags set in LVOT_ColumnClick.
            .Columns.Add(Funções.LoadString("F0926"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0050"), 120, HorizontalAlignment.Left)
            ' The third column's caption key depends on the product: "AWW" and "AWWE" use a
            ' different key than every other product.
            .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 190, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0044"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0576"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0674"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0100"), 90, HorizontalAlignment.Right)

            ' Ordenação 
            With CSOT
                ' The initial sort is ascending text order on column 0. That column shows the
                ' order number padded to three digits, so for numbers up to 999 the text order
                ' matches the numeric order, e.g. "007" before "012".
                .Data = False
                .Numeric = False
                .SortColumn = 0
                .Order = SortOrder.Ascending
            End With
            ' Associar a coluna da lista à Classe que ordena
            .ListViewItemSorter = CSOT
            ' Ordena
            .Sort()

        End With

        ' Carrega as Ordens de Trabalho
        CarregarOTS()

        ' Redimensiona o ListView LVOT
        Funções.RedimListView(LVOT)

        ' Não
        Nao.Select()

    End Sub
    ' Ordenação do ListView LVOT
    Private Sub LVOT_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVOT.ColumnClick

        ' Chooses how CSOT compares values for the clicked column. Columns 0 to 2 are compared as
        ' text; columns 3 to 6 hold hour totals formatted like "1,234.50" and are compared as
        ' numbers. Data is False for every column.
        Select Case e.Column
            Case 0
                CSOT.Data = False
                CSOT.Numeric = False
            Case 1
                CSOT.Data = False
                CSOT.Numeric = False
            Case 2
                CSOT.Data = False
                CSOT.Numeric = False
            Case 3
                CSOT.Data = False
                CSOT.Numeric = True
            Case 4
                CSOT.Data = False
                CSOT.Numeric = True
            Case 5
                CSOT.Data = False
                CSOT.Numeric = True
            Case 6
                CSOT.Data = False
                CSOT.Numeric = True
        End Select

        ' Determina a ordem de ordenação consoante a coluna
        If e.Column = CSOT.SortColumn Then
            ' Clicking the column already sorted flips the direction. For example, a first click
            ' on column 3 sorts ascending and a second click on it sorts descending.
            CSOT.Order = If(CSOT.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            ' Nova coluna selecionada ordenar Ascendente
            CSOT.SortColumn = e.Column
            ' A newly chosen column always starts ascending, whatever direction the previous
            ' column had.
            CSOT.Order = SortOrder.Ascending
        End If

        ' Efectua a ordenação
        LVOT.ListViewItemSorter = CSOT
        ' The sorter is reassigned before Sort, so the list is reordered with the flags just
        ' chosen.
        LVOT.Sort()

    End Sub
    ' Fecha o Form
    ' Retorna sem ter eliminado nenhum projecto
    Private Sub Nao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Nao.Click

        ' Limpa da memória o dataset
        DS.Clear()

        ' Retorna sem ter eliminado nenhum projecto
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub
    ' Elimina o Projecto
    Private Sub Sim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sim.Click

        ' Only a Yes value leads to any deletion; every other path leaves the form open with no
        ' change to the data.
        Dim resposta As MsgBoxResult

        ' DocsCusto collects distinct cost document codes from the Cadap rows being deleted, so
        ' their values can be recalculated afterwards.
        Dim DocsCusto As New List(Of String)
        Dim str As String = String.Empty
        Dim Buffer As String = String.Empty
        Dim StaPrjeto As String = String.Empty
        Dim ano As Integer

        ' P is a one-field parameter array reused for two updates that blank a column. PProjecto
        ' holds the two fields set when the orders are detached instead of deleted.
        Dim P(0) As Functions.Param
        Dim PProjecto(1) As Functions.Param

        ' Verifica se tem acessos
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN017", True) Then

            ' Caso necessário eliminar as ordens de trabalho
            If CBOT.Checked And LVOT.Items.Count <> 0 Then

                ' ValidarDados may run several queries per order and open dialogs, so the button
                ' is disabled and a wait cursor shown until it returns. Both are restored whatever
                ' the outcome.
                Sim.Enabled = False
                Me.Cursor = Cursors.WaitCursor

                ' The confirmation is asked only after validation passes, and DefaultButton2 makes
                ' No the default answer. A failed validation sets No, so the form stays open with
                ' the blocking order selected.
                If ValidarDados() Then
                    resposta = MsgBox(Funções.LoadString("F3776"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))
                Else
                    resposta = MsgBoxResult.No
                End If

                Sim.Enabled = True
                Me.Cursor = Cursors.Default

            Else
                ' With the box unchecked or an empty list there is no extra confirmation, and the
                ' flow goes straight to the branch that detaches orders from the project.
                resposta = MsgBoxResult.Yes
            End If

            ' Não retorna nada eliminou tudo ou respondeu não
            If resposta = MsgBoxResult.Yes Then

                ' Elimina as Ordens de Trabalho pertencentes ao projecto
                If CBOT.Checked And LVOT.Items.Count <> 0 Then

                    ' This cursor stays in place until the form closes through DialogResult at the
                    ' end.
                    Sim.Enabled = False
                    Me.Cursor = Cursors.WaitCursor

                    ' Carrega as informações sobre o projecto
                    str = "SELECT DatFimPrj, StaPrjeto FROM Projectos WHERE UltPrjeto = " & CodIntProjecto
                    DS = Funções.BDSelect(str)

                    If DS.Tables.Count <> 0 Then
                        If DS.Tables(0).Rows.Count <> 0 Then

                            ' A conversion failure is swallowed here and leaves StaPrjeto empty,
                            ' in which case no counter is decremented later.
                            Try

                                If Not DS.Tables(0).Rows(0).IsNull("DatFimPrj") Then
                                    ano = CType(DS.Tables(0).Rows(0).Item("DatFimPrj"), Date).Year
                                End If
                                If Not DS.Tables(0).Rows(0).IsNull("StaPrjeto") Then
                                    StaPrjeto = DS.Tables(0).Rows(0).Item("StaPrjeto").ToString.ToUpper
                                End If

                            Catch ex As Exception

                            End Try

                        End If
                    End If

                    ' Libertar memória
                    DS.Clear()

                    ' Carrega o array 
                    For Each LVI As ListViewItem In LVOT.Items
                        ' Buffer becomes a comma-separated list of quoted order codes taken from
                        ' the item tags. For example, tags A1 and B2 give "'A1', 'B2'", which is
                        ' then used in every IN clause below.
                        If Buffer = "" Then
                            Buffer = "'" & Funções.FixString(LVI.Tag) & "'"
                        Else
                            Buffer = Buffer & ", '" & Funções.FixString(LVI.Tag) & "'"
                        End If
                    Next


                    ' Elimina os registos das outras tabelas
                    Funções.BDDelete("DELETE FROM WebOt WHERE CodOrdClb IN (" & Buffer & ")")
                    Funções.BDDelete("DELETE FROM CalibraFunc WHERE CodOrdClb IN (" & Buffer & ")")
                    Funções.BDDelete("DELETE FROM CalibraRot WHERE CodOrdClb IN (" & Buffer & ")")
                    Funções.BDDelete("DELETE FROM AuxRepro WHERE CodOrdClb IN (" & Buffer & ")")
                    Funções.BDDelete("DELETE FROM PTs WHERE CodOrdClb IN (" & Buffer & ")")
                    Funções.BDDelete("DELETE FROM CalibraPTs WHERE CodOrdClb IN (" & Buffer & ")")
                    Funções.BDDelete("DELETE FROM TarefasOts WHERE CodOrdClb IN (" & Buffer & ")")
                    Funções.BDDelete("DELETE FROM PrevisaoPlan WHERE CodOrdClb IN (" & Buffer & ")")
                    Funções.BDDelete("DELETE FROM FerrOT WHERE CodOrdClb IN (" & Buffer & ")")
                    Funções.BDDelete("DELETE FROM LinksOts WHERE CodOrdClb IN (" & Buffer & ")")
                    Funções.BDDelete("DELETE FROM NotasCalibra WHERE CodOrdClb IN (" & Buffer & ")")

                    ' IndisponibilidadesTRQ rows are found by joining to Indisponibilidades on
                    ' UltAptInd. This delete must therefore run before Indisponibilidades is
                    ' emptied at the next step, or the join would match nothing. The JET form
                    ' needs an alias with T.*, while the SQL form names the target table directly.
                    If Propriedades.MotorBD = "JET" Then
                        str = "DELETE T.* FROM (IndisponibilidadesTRQ AS T LEFT JOIN Indisponibilidades ON T.UltAptInd = Indisponibilidades.UltAptInd) WHERE Indisponibilidades.CodOrdClb IN (" & Buffer & ")"
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        str = "DELETE IndisponibilidadesTRQ FROM IndisponibilidadesTRQ LEFT JOIN Indisponibilidades ON IndisponibilidadesTRQ.UltAptInd = Indisponibilidades.UltAptInd WHERE Indisponibilidades.CodOrdClb IN (" & Buffer & ")"
                    End If
                    Funções.BDDelete(str)

                    Funções.BDDelete("DELETE FROM Indisponibilidades WHERE CodOrdClb IN (" & Buffer & ")")
                    Funções.BDDelete("DELETE FROM TempMO WHERE CodOrdClb IN (" & Buffer & ")")
                    ' Only readings with neither a date nor a value are deleted. The remaining
                    ' readings are kept and detached from the orders by the update below.
                    Funções.BDDelete("DELETE FROM Leituras WHERE CodOrdClb IN (" & Buffer & ") AND DatLeitur IS NULL AND VlrLeitur IS NULL")

                    ' Desassocia as Leituras das Ordens de Trabalho
                    P(0).Campo = "CodOrdClb"
                    ' CodOrdClb is set to an empty string on every remaining reading that pointed
                    ' to one of the deleted orders.
                    P(0).Tipo = DbType.String
                    P(0).Valor = ""

                    Funções.BDActualizar("Leituras", P, "CodOrdClb IN (" & Buffer & ")")

                    ' Desassocia as Ordens de Trabalho seguintes
                    P(0).Campo = "CodOrdNxt"
                    ' Any order whose CodOrdNxt names one of the deleted orders has that link
                    ' blanked, so it no longer points to a removed row.
                    P(0).Tipo = DbType.String
                    P(0).Valor = ""

                    Funções.BDActualizar("Calibra", P, "CodOrdNxt IN (" & Buffer & ")")

                    ' Starts the cost indicator list empty for this deletion before it is filled
                    ' from Cadap.
                    InputIndCustos.Clear()

                    ' Carrega os documento de custos
                    str = "SELECT CodGastos, DatAptReg, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte FROM Cadap WHERE CodOrdClb IN (" & Buffer & ")"
                    ' Cadap is read before its rows are deleted, so the affected cost documents
                    ' and indicator keys can still be collected.
                    DS = Funções.BDSelect(str)

                    ' Elimina os registos no CADAP 
                    If DS.Tables.Count <> 0 Then

                        ' Carrega o vector com os documentos de custos
                        Try

                            For Each DR As DataRow In DS.Tables(0).Rows

                                ' Each non-empty CodGastos is added once; IndexOf returning -1
                                ' means the code is not yet in the list.
                                If Not DR.IsNull("CodGastos") AndAlso DR.Item("CodGastos") <> "" Then
                                    If DocsCusto.IndexOf(DR.Item("CodGastos")) = -1 Then
                                        DocsCusto.Add(DR.Item("CodGastos"))
                                    End If
                                End If

                                Dim InputIndCusto As New InputIndicador

                                With InputIndCusto

                                    If Not DR.IsNull("DatAptReg") Then
                                        ' The indicator year comes from the record date, or the
                                        ' current year when the date is missing.
                                        .Ano = CType(DR.Item("DatAptReg"), Date).Year
                                    Else
                                        .Ano = Now.Year
                                    End If

                                    .CodObjeto = If(Not DR.IsNull("CodObjeto"), DR.Item("CodObjeto"), "")
                                    .CodSistema = If(Not DR.IsNull("CodSistem"), DR.Item("CodSistem"), "")
                                    .FlgTipEntidade = If(Not DR.IsNull("FlgTipEnt"), DR.Item("FlgTipEnt"), "")

                                    ' Type "I" takes the cost centre and type "E" takes the
                                    ' client. Any other value, including an empty one, becomes
                                    ' type "I" with an empty entity. For example, a flag of "X"
                                    ' ends as ("I", "").
                                    If .FlgTipEntidade = "I" Then
                                        .CodEntidade = If(Not DR.IsNull("CodCenCst"), DR.Item("CodCenCst"), "")
                                    ElseIf .FlgTipEntidade = "E" Then
                                        .CodEntidade = If(Not DR.IsNull("CodCliNte"), DR.Item("CodCliNte"), "")
                                    Else
                                        ' Se a entidade for diferente de "E" ou de "I" utiliza a Central de Custos sem entidade associada
                                        .FlgTipEntidade = "I"
                                        .CodEntidade = ""
                                    End If

                                End With

                                ' A new input is added only if no existing entry matches on all
                                ' five fields. Two records of the same object, system and entity
                                ' in the same year therefore yield one input.
                                If InputIndCustos.FirstOrDefault(Function(X) X.Ano = InputIndCusto.Ano And X.CodObjeto = InputIndCusto.CodObjeto And X.CodSistema = InputIndCusto.CodSistema And X.FlgTipEntidade = InputIndCusto.FlgTipEntidade And X.CodEntidade = InputIndCusto.CodEntidade) Is Nothing Then
                                    InputIndCustos.Add(InputIndCusto)
                                End If

                            Next

                        Catch ex As Exception

                        End Try

                    End If

                    ' Libertar Memória
                    DS.Clear()

                    ' After this delete the cost documents collected in DocsCusto are recalculated
                    ' further down, without the removed rows.
                    Funções.BDDelete("DELETE FROM Cadap WHERE CodOrdClb IN (" & Buffer & ")")

                    ' Elimina as Ordens de Trabalho
                    For Each LVI As ListViewItem In LVOT.Items

                        ' Each order is deleted on its own, and BDDelete reports success as a
                        ' Boolean. Only a successful delete leads to the log entry with action
                        ' "D", removal of its cost item and order data through Main, and the
                        ' updates to the main window.
                        If Funções.BDDelete("DELETE FROM Calibra WHERE CodOrdClb = '" & Funções.FixString(LVI.Tag) & "'", Principal.Utilizador) Then
                            Call Trabalhos.LogOT(LVI.Tag, Now, "D", Principal.Utilizador.CodFuncionario)
                            Call Main.ExcluirItemCusto("OT", LVI.Tag)
                            Call Main.ExcluirOrdemTrabalho(LVI.Tag)

                            Dim prm As New ListViewItem

                            ' The main window's list shows the order code as item text, so the
                            ' matching row is found by comparing it with the tag.
                            prm = Principal.ListView.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = LVI.Tag)

                            If prm IsNot Nothing Then
                                Principal.ListView.Items.Remove(prm)
                            End If

                            ' One counter is decremented per deleted order, chosen by the project
                            ' status read earlier, and never below zero. Any status other than
                            ' these five leaves the counters unchanged.
                            If StaPrjeto = "PR" Then
                                If Principal.NroOTS.Programados <> 0 Then
                                    Principal.NroOTS.Programados -= 1
                                End If
                            ElseIf StaPrjeto = "EM" Then
                                If Principal.NroOTS.Curso <> 0 Then
                                    Principal.NroOTS.Curso -= 1
                                End If
                            ElseIf StaPrjeto = "TM" Then
                                If Principal.NroOTS.Terminados <> 0 Then
                                    Principal.NroOTS.Terminados -= 1
                                End If
                            ElseIf StaPrjeto = "HI" Then
                                If Principal.NroOTS.Encerrados <> 0 Then
                                    Principal.NroOTS.Encerrados -= 1
                                End If
                            ElseIf StaPrjeto = "NR" Then
                                If Principal.NroOTS.NaoRealizado <> 0 Then
                                    Principal.NroOTS.NaoRealizado -= 1
                                End If
                            End If

                            ' The same order is also removed from the LVParam list of the
                            ' SelTiposTrabalho view, if present there.
                            prm = Principal.SelTiposTrabalho.LVParam.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = LVI.Tag)

                            If prm IsNot Nothing Then
                                Principal.SelTiposTrabalho.LVParam.Items.Remove(prm)
                            End If
                        End If
                    Next

                    ' Actualiza o estado de manutenção dos objectos
                    For Each Objecto In Objectos
                        ' Objectos comes from CarregarOTS, so each object that had an order in
                        ' this project has its maintenance state recalculated after the deletions.
                        Call Main.ActualizarEstadoManutObjecto(Objecto)
                    Next

                    ' Actualiza o valor dos documentos de custo
                    For Each DocCusto In DocsCusto
                        ' These documents are recalculated after their Cadap rows were removed, so
                        ' the new values leave out the deleted orders.
                        Call Main.ActualizarValorDocumentoCusto(DocCusto)
                    Next

                    ' Input para os indicadores de custo
                    If InputIndCustos.Count <> 0 Then

                        ' Inputs are appended to a shared queue on FAguardarIndicadores. The
                        ' worker is started only if it is idle; while it is busy, the new inputs
                        ' are just added to the queue.
                        Principal.FAguardarIndicadores.InputIndCustos.AddRange(InputIndCustos)

                        If Not Principal.FAguardarIndicadores.BWIndCustos.IsBusy Then
                            Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                        End If

                    End If

                    ' Input para os indicadores de Indisponibilidade
                    If InputIndOTS.Count <> 0 Then

                        ' The same order inputs feed two queues, unavailability and work order
                        ' indicators, each with its own worker started only when idle.
                        Principal.FAguardarIndicadores.InputIndIndisponibilidades.AddRange(InputIndOTS)

                        If Not Principal.FAguardarIndicadores.BWIndIndisponibilidades.IsBusy Then
                            Principal.FAguardarIndicadores.BWIndIndisponibilidades.RunWorkerAsync()
                        End If

                        ' Input para os indicadores de OT
                        Principal.FAguardarIndicadores.InputIndOTS.AddRange(InputIndOTS)

                        If Not Principal.FAguardarIndicadores.BWIndOT.IsBusy Then
                            Principal.FAguardarIndicadores.BWIndOT.RunWorkerAsync()
                        End If

                    End If

                    ' Input para os indicadores de PT
                    If InputIndPedidos.Count <> 0 Then

                        ' InputIndPedidos was filled by ValidarDados from the requests linked to
                        ' the orders.
                        Principal.FAguardarIndicadores.InputIndPTS.AddRange(InputIndPedidos)

                        If Not Principal.FAguardarIndicadores.BWIndPT.IsBusy Then
                            Principal.FAguardarIndicadores.BWIndPT.RunWorkerAsync()
                        End If

                    End If

                    ' Request numbers collected by ValidarDados are handed over with the current
                    ' user once all orders are gone.
                    Call Trabalhos.ActualizarPedidosMan(Pedidos, Principal.Utilizador)

                Else

                    ' Projectos desassociados (caso não seja para eliminar as ordens de trabalho)
                    PProjecto(0).Campo = "UltPrjeto"
                    ' Detaching sets UltPrjeto and NroOrdClb to -1 on every Calibra row of the
                    ' project, so the orders survive without a project. This branch also runs when
                    ' the box is checked but the list is empty.
                    PProjecto(0).Tipo = DbType.Double
                    PProjecto(0).Valor = -1

                    PProjecto(1).Campo = "NroOrdClb"
                    PProjecto(1).Tipo = DbType.Double
                    PProjecto(1).Valor = -1

                    Funções.BDActualizar("Calibra", PProjecto, "UltPrjeto = " & CodIntProjecto)

                End If

                ' Elimina o projecto
                Funções.BDDelete("DELETE FROM Projectos WHERE UltPrjeto = " & CodIntProjecto)

                ' Limpa da memória o dataset
                DS.Clear()

                ' Elimina o projecto com sucesso
                Me.DialogResult = System.Windows.Forms.DialogResult.OK

            End If

        End If

    End Sub
    ' Carrega as Ordens de Trabalho
    Public Sub CarregarOTS()

        ' Default alarm settings; they are replaced by the configured ones only when the query
        ' returns at least one order.
        Dim OTAlarme As New ObsaRen.OTAlarme
        Dim Buffer As String = String.Empty
        Dim DRS() As Data.DataRow
        Dim DSOTS As New DataSet
        Dim LVItems As New List(Of ListViewItem)
        Dim CodTrb As String = String.Empty

        ' For each order, QtdHMP holds one register type's sum while QtdHMO accumulates that
        ' order's total.
        Dim QtdHMO, QtdHMP, QtdHTH, QtdHTM, QtdHTT As Double

        Const ValorZero As Double = 0.0

        QtdHMO = ValorZero
        QtdHMP = ValorZero
        QtdHTH = ValorZero
        QtdHTM = ValorZero
        QtdHTT = ValorZero

        ' Limpar o ListView
        LVOT.Items.Clear()
        ' The sorter is detached and drawing suspended so that adding items does not re-sort or
        ' repaint on every insertion. Both are restored after the batch add below.
        LVOT.ListViewItemSorter = Nothing
        LVOT.BeginUpdate()

        ' Limpa o vector
        InputIndOTS.Clear()

        ' Limpa o vector de objectos
        Objectos.Clear()

        ' Carrega as horas a partir da tabela dos apontamentos
        Buffer = "SELECT Cadap.CodTipReg, Cadap.ValAptReg, Cadap.CodOrdClb FROM (Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) WHERE (Cadap.CodTipReg = 'H' OR Cadap.CodTipReg = 'M' OR Cadap.CodTipReg = 'O' OR Cadap.CodTipReg = 'U') AND Calibra.UltPrjeto = " & CodIntProjecto
        DSOTS = Funções.BDSelect(Buffer)

        ' Carrega as Ordens de trabalho 
        Buffer = "SELECT Calibra.NroOrdClb, Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.CodObjeto, Objectos.DscObjeto, Projectos.StaPrjeto, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg, Objectos.ObjFunDia, Projectos.DatProPrj, Calibra.DatFimClb, Calibra.CodSistem, Calibra.FlgTipEnt, Calibra.CodCenCst, Calibra.CodCliNte FROM (((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Projectos ON Calibra.UltPrjeto = Projectos.UltPrjeto) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) WHERE Calibra.UltPrjeto = " & CodIntProjecto & " ORDER BY Calibra.NroOrdClb"
        ' Orders of the project joined to their object, project and work type, ordered by
        ' NroOrdClb.
        DS = Funções.BDSelect(Buffer)

        If DS.Tables.Count <> 0 Then

            Try

                ' Obtem as definições de alarme
                If DS.Tables(0).Rows.Count <> 0 Then
                    OTAlarme = Propriedades.OTAlarmes
                End If

                ' Criar uma variável para poder trabalhar
                For Each DR As DataRow In DS.Tables(0).Rows
                    ' Rows without a number or with an empty code are skipped, so every list item
                    ' has a usable code in its Tag.
                    If Not DR.IsNull("NroOrdClb") AndAlso Not DR.IsNull("CodOrdClb") AndAlso DR.Item("CodOrdClb") <> "" Then

                        ' Criar o item
                        Dim LVI As New ListViewItem With {.Tag = DR.Item("CodOrdClb")}
                        ' The Tag keeps the raw order code, which every later query and delete
                        ' uses. The text shows the number padded to three digits, e.g. 7 becomes
                        ' "007".
                        LVI.Text = CType(DR.Item("NroOrdClb"), Integer).ToString("000")

                        ' Código e Descrição da OT
                        CodTrb = DR.Item("CodOrdClb")

                        ' Column 1 shows the code alone, or "code - description" when a
                        ' description exists.
                        If Not DR.IsNull("DscOrdClb") AndAlso DR.Item("DscOrdClb") <> "" Then
                            CodTrb &= " - " & DR.Item("DscOrdClb")
                        End If

                        LVI.SubItems.Add(CodTrb)

                        ' Código e Descrição do Objecto 
                        ' Sub Item 2
                        CodTrb = ""
                        If Not DR.IsNull("CodObjeto") AndAlso DR.Item("CodObjeto") <> "" Then

                            CodTrb = DR.Item("CodObjeto")

                            ' Each object code is recorded once; this list drives the maintenance
                            ' state refresh after deletion.
                            If Objectos.IndexOf(DR.Item("CodObjeto")) = -1 Then
                                Objectos.Add(DR.Item("CodObjeto"))
                            End If

                            If Not DR.IsNull("DscObjeto") AndAlso DR.Item("DscObjeto") <> "" Then
                                CodTrb &= " - " & DR.Item("DscObjeto")
                            End If
                        End If

                        LVI.SubItems.Add(CodTrb)

                        ' HMO - previsto 
                        ' Sub Item 3
                        QtdHMP = ValorZero
                        ' Sums the H values of this order, ignoring null values. For example, two
                        ' records of 1.5 and 2 give "3.50".
                        If DSOTS.Tables.Count <> 0 Then

                            ' Tipo de registo "H"
                            DRS = DSOTS.Tables(0).Select("CodOrdClb = '" & Funções.FixString(DR.Item("CodOrdClb")) & "' AND CodTipReg = 'H'")
                            If DRS.Length <> 0 Then
                                For Each DRDRS In DRS
                                    If Not DRDRS.IsNull("ValAptReg") Then
                                        QtdHMP += DRDRS.Item("ValAptReg")
                                    End If
                                Next
                            End If
                        End If

                        ' Acumula as horas
                        QtdHTH += QtdHMP
                        ' The order total starts from the H sum; the M and O/U sums are added
                        ' next.
                        QtdHMO = QtdHMP

                        LVI.SubItems.Add(QtdHMP.ToString("#,##0.00"))

                        ' HMMP 
                        ' Sub Item 4
                        QtdHMP = ValorZero
                        If DSOTS.Tables.Count <> 0 Then

                            ' Tipo de registo "M"
                            DRS = DSOTS.Tables(0).Select("CodOrdClb = '" & Funções.FixString(DR.Item("CodOrdClb")) & "' AND CodTipReg = 'M'")
                            ' Same summing as above, restricted to register type M, shown in
                            ' column 4.
                            If DRS.Length <> 0 Then
                                For Each DRDRS In DRS
                                    If Not DRDRS.IsNull("ValAptReg") Then
                                        QtdHMP += DRDRS.Item("ValAptReg")
                                    End If
                                Next
                            End If
                        End If

                        ' Acumula as horas
                        QtdHTM += QtdHMP
                        QtdHMO += QtdHMP

                        LVI.SubItems.Add(QtdHMP.ToString("#,##0.00"))

                        ' Sub Item 5
                        QtdHMP = ValorZero
                        If DSOTS.Tables.Count <> 0 Then

                            ' Tipo de registo "O" ou "U"
                            DRS = DSOTS.Tables(0).Select("CodOrdClb = '" & Funções.FixString(DR.Item("CodOrdClb")) & "' AND (CodTipReg = 'O' OR CodTipReg = 'U')")
                            If DRS.Length <> 0 Then
                                For Each DRDRS In DRS
                                    If Not DRDRS.IsNull("ValAptReg") Then
                                        QtdHMP += DRDRS.Item("ValAptReg")
                                    End If
                                Next
                            End If
                        End If

                        ' Acumula as horas
                        QtdHTT += QtdHMP
                        QtdHMO += QtdHMP

                        LVI.SubItems.Add(QtdHMP.ToString("#,##0.00"))
                        ' Column 6 is the sum of columns 3 to 5. For example, H 3.5, M 1 and O/U
                        ' 0.25 give "4.75".
                        LVI.SubItems.Add(QtdHMO.ToString("#,##0.00"))


                        '=============================================================================================
                        If Not DR.IsNull("StaPrjeto") Then

                            ' The project status, identical for all rows, sets the colour and
                            ' icon. A status not in this list leaves the item with the default
                            ' colour and no icon.
                            Select Case DR.Item("StaPrjeto").ToString.ToUpper
                                Case "PR"

                                    ' Se estiver programado - avalia as datas de alarme
                                    LVI.ForeColor = System.Drawing.SystemColors.WindowText

                                    If Not DR.IsNull("DatProPrj") Then
                                        ' Missing fields fall back to Date.MinValue or 0.
                                        ' Sistematica is True only when both FlgPlando and
                                        ' FlgSistem are present and true.
                                        Dim OTP As New OTPeriodicidade With {.DataProgramada = DR.Item("DatProPrj"), _
                                                                             .DataUltima = If(Not DR.IsNull("DatUltClb"), DR.Item("DatUltClb"), Date.MinValue), _
                                                                             .Sistematica = If(Not DR.IsNull("FlgPlando") AndAlso DR.Item("FlgPlando") AndAlso Not DR.IsNull("FlgSistem") AndAlso DR.Item("FlgSistem"), True, False), _
                                                                             .UnidadeCalendario = If(Not DR.IsNull("PrdOrdClb"), DR.Item("PrdOrdClb"), 0), _
                                                                             .PeriodicidadeCalendario = If(Not DR.IsNull("NroPrdClb"), DR.Item("NroPrdClb"), 0), _
                                                                             .PeriodicidadeRegistos = If(Not DR.IsNull("NroPrdReg"), DR.Item("NroPrdReg"), 0), _
                                                                             .FMD = If(Not DR.IsNull("ObjFunDia"), DR.Item("ObjFunDia"), 0)}

                                        ' The colour returned by VerificarOTAlarme chooses the
                                        ' icon; a colour other than these four leaves no icon set.
                                        Select Case Trabalhos.VerificarOTAlarme(OTAlarme, OTP)
                                            Case Color.Green
                                                LVI.ImageIndex = 0
                                            Case Color.Yellow
                                                LVI.ImageIndex = 1
                                            Case Color.Orange
                                                LVI.ImageIndex = 8
                                            Case Color.Red
                                                LVI.ImageIndex = 2
                                        End Select
                                    Else
                                        ' A scheduled order without a programmed date is shown
                                        ' with the green icon.
                                        LVI.ImageIndex = 0
                                    End If

                                Case "EM"
                                    ' Se estiver em curso
                                    LVI.ForeColor = System.Drawing.SystemColors.WindowText
                                    LVI.ImageIndex = 3

                                Case "TM"
                                    LVI.ForeColor = System.Drawing.SystemColors.WindowText
                                    LVI.ImageIndex = 4

                                Case "HI"
                                    LVI.ForeColor = System.Drawing.Color.Gray
                                    LVI.ImageIndex = 7

                                Case "NR"
                                    LVI.ForeColor = System.Drawing.SystemColors.WindowText
                                    LVI.ImageIndex = 6

                            End Select

                        End If
                        '=============================================================================================


                        ' Adiciona ao vector
                        LVItems.Add(LVI)

                        ' Cria o Input para os indicadores
                        Dim InputIndOT As New InputIndicador

                        With InputIndOT

                            ' The indicator year comes from the order's end date, or the current
                            ' year when it has none.
                            .Ano = If(DR.IsNull("DatFimClb"), Now.Year, CType(DR.Item("DatFimClb"), Date).Year)
                            .CodObjeto = If(Not DR.IsNull("CodObjeto"), DR.Item("CodObjeto"), "")
                            .CodSistema = If(Not DR.IsNull("CodSistem"), DR.Item("CodSistem"), "")
                            .FlgTipEntidade = If(Not DR.IsNull("FlgTipEnt"), DR.Item("FlgTipEnt"), "")

                            If .FlgTipEntidade = "I" Then
                                .CodEntidade = If(Not DR.IsNull("CodCenCst"), DR.Item("CodCenCst"), "")
                            ElseIf .FlgTipEntidade = "E" Then
                                .CodEntidade = If(Not DR.IsNull("CodCliNte"), DR.Item("CodCliNte"), "")
                            Else
                                ' Se a entidade for diferente de "E" ou de "I" utiliza a Central de Custos sem entidade associada
                                .FlgTipEntidade = "I"
                                .CodEntidade = ""
                            End If

                        End With

                        ' Deduplicates on the same five fields as the cost and request inputs.
                        If InputIndOTS.FirstOrDefault(Function(X) X.Ano = InputIndOT.Ano And X.CodObjeto = InputIndOT.CodObjeto And X.CodSistema = InputIndOT.CodSistema And X.FlgTipEntidade = InputIndOT.FlgTipEntidade And X.CodEntidade = InputIndOT.CodEntidade) Is Nothing Then
                            InputIndOTS.Add(InputIndOT)
                        End If
                    End If
                Next

            Catch Ex As Exception
                ' Any error while building rows is shown in the Erro dialog. Items built before
                ' the failure are still added, because the code after the Try runs anyway.
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = Ex.Message
                    .ShowDialog()
                End With
            End Try
        End If
        ' Libertar memória
        DS.Clear()
        ' Both datasets are cleared whether or not the query succeeded.
        DSOTS.Clear()

        With LVOT

            ' Adicionar
            .Items.AddRange(LVItems.ToArray)
            ' The sorter is reattached before Sort, so a reload keeps the column and direction the
            ' user last chose.
            .ListViewItemSorter = CSOT

            ' Mostra as alterações no ListView
            .EndUpdate()
            .Sort()

        End With

        ' Redimensiona o ListView LVOT
        Funções.RedimListView(LVOT)

        ' The label shows the item count followed by a resource text, and is empty when the
        ' project has no orders.
        LBOTS.Text = If(LVOT.Items.Count <> 0, CType(LVOT.Items.Count, String) & " " & Funções.LoadString("F0432"), "")

    End Sub
    ''' <summary>
    ''' Checks each listed order in turn and returns False at the first one that blocks deletion,
    ''' after showing a message and selecting that order. It also rebuilds Pedidos and
    ''' InputIndPedidos, which Sim_Click reads later, so it must run before the deletion. The checks
    ''' in order are: stored Cadap records, linked requests with status H or T, order documents,
    ''' consultation order documents, material requests and purchase requests.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        Dim str As String = String.Empty

        ' Both lists are emptied first so they hold only the requests found in this run.
        Pedidos.Clear()
        InputIndPedidos.Clear()

        ' Percorre as Ordens de trabalho 
        For Each LVI As ListViewItem In LVOT.Items

            ' Verifica se a OT esta armazenada
            str = "SELECT FlgArmaze FROM Cadap WHERE CodOrdClb = '" & Funções.FixString(LVI.Tag) & "' "
            DS = Funções.BDSelect(str)

            If DS.Tables.Count <> 0 Then
                ' A conversion error ends this check for the current order silently, and the
                ' remaining checks still run.
                Try

                    For Each DR As DataRow In DS.Tables(0).Rows
                        If Not DR.IsNull("FlgArmaze") AndAlso DR.Item("FlgArmaze") Then
                            MsgBox(Funções.LoadString("F2157"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                            LVI.Selected = True
                            LVI.Focused = True
                            LVI.EnsureVisible()

                            Return False
                        End If
                    Next

                Catch ex As Exception

                End Try

            End If

            DS.Clear()

            ' Carrega os pedidos
            str = "SELECT CalibraPTs.NroPedTrb, PTs.StaPedTrb, PTs.DatPedTrb, PTs.CodObjeto, PTs.CodSistem, PTs.FlgTipEnt, PTs.CodCenCst, PTs.CodCliNte FROM (CalibraPTs LEFT JOIN PTs ON CalibraPTs.NroPedTrb = PTs.NroPedTrb) WHERE CalibraPTs.CodOrdClb = '" & Funções.FixString(LVI.Tag) & "' "
            DS = Funções.BDSelect(str)


            If DS.Tables.Count <> 0 Then

                Try

                    For Each DR As DataRow In DS.Tables(0).Rows

                        ' Verifica se o pedido ficou em branco ou rejeitado
                        If Not DR.IsNull("StaPedTrb") AndAlso (DR.Item("StaPedTrb").ToString.ToUpper = "H" Or DR.Item("StaPedTrb").ToString.ToUpper = "T") Then
                            MsgBox(Funções.LoadString("F2241"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                            LVI.Selected = True
                            LVI.Focused = True
                            LVI.EnsureVisible()

                            Return False

                        End If

                        ' Guarda o pedido na lista
                        If Not DR.IsNull("NroPedTrb") AndAlso DR.Item("NroPedTrb") <> "" Then
                            ' Request numbers are added as read, without checking for an existing
                            ' entry.
                            Pedidos.Add(DR.Item("NroPedTrb"))
                        End If

                        Dim InputIndPedido As New InputIndicador

                        If Not DR.IsNull("DatPedTrb") Then
                            ' Request indicator inputs use the request date's year, or the current
                            ' year when there is no date.
                            InputIndPedido.Ano = CType(DR.Item("DatPedTrb"), Date).Year
                        Else
                            InputIndPedido.Ano = Now.Year
                        End If

                        InputIndPedido.CodObjeto = If(Not DR.IsNull("CodObjeto"), DR.Item("CodObjeto"), "")
                        InputIndPedido.CodSistema = If(Not DR.IsNull("CodSistem"), DR.Item("CodSistem"), "")
                        InputIndPedido.FlgTipEntidade = If(Not DR.IsNull("FlgTipEnt"), DR.Item("FlgTipEnt"), "")

                        ' Entity selection follows the same rule as the cost and order inputs,
                        ' with unknown types normalised to "I" and an empty entity.
                        If InputIndPedido.FlgTipEntidade = "I" Then
                            InputIndPedido.CodEntidade = If(Not DR.IsNull("CodCenCst"), DR.Item("CodCenCst"), "")
                        ElseIf InputIndPedido.FlgTipEntidade = "E" Then
                            InputIndPedido.CodEntidade = If(Not DR.IsNull("CodCliNte"), DR.Item("CodCliNte"), "")
                        Else
                            ' Se a entidade for diferente de "E" ou de "I" utiliza a Central de Custos sem entidade associada
                            InputIndPedido.FlgTipEntidade = "I"
                            InputIndPedido.CodEntidade = ""
                        End If

                        ' Added only when no input with the same five fields exists yet.
                        If InputIndPedidos.FirstOrDefault(Function(X) X.Ano = InputIndPedido.Ano And X.CodObjeto = InputIndPedido.CodObjeto And X.CodSistema = InputIndPedido.CodSistema And X.FlgTipEntidade = InputIndPedido.FlgTipEntidade And X.CodEntidade = InputIndPedido.CodEntidade) Is Nothing Then
                            InputIndPedidos.Add(InputIndPedido)
                        End If
                    Next

                Catch ex As Exception

                End Try

            End If

            DS.Clear()

            ' selecionar o documento de encomenda
            str = "SELECT UltRqcEnc FROM ReqEncItem WHERE CodOrdClb = '" & Funções.FixString(LVI.Tag) & "'"
            ' The order's ReqEncItem request IDs become a subquery appended to the
            ' ApagarRegistoEncomendas text. Because the appended part starts with AND, it extends
            ' that query's existing conditions.
            DS = Funções.BDSelect(Main.ApagarRegistoEncomendas & "AND ReqEnc.UltRqcEnc IN (" & str & ")")

            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                ' ApagarRegisto receives the found rows and a message followed by the order's code
                ' and description from column 1. Its Tag tells it which kind of document it lists.
                Dim AReg As New ApagarRegisto()

                AReg.Tag = "Encomendas"
                AReg.LBErro.Text = Funções.LoadString("F2848") & Environment.NewLine & Environment.NewLine & LVI.SubItems(1).Text
                AReg.DS = DS
                AReg.ShowDialog()

                LVI.Selected = True
                LVI.Focused = True
                LVI.EnsureVisible()

                Return False
            End If

            DS.Clear()

            ' selecionar o documento de encomenda consulta
            str = "SELECT UltRqcEnc FROM ReqEncItemConsul WHERE CodOrdClb = '" & Funções.FixString(LVI.Tag) & "'"
            ' Same check as above, using the consultation item table ReqEncItemConsul.
            DS = Funções.BDSelect(Main.ApagarRegistoEncomendas & "AND ReqEnc.UltRqcEnc IN (" & str & ")")

            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Dim AReg As New ApagarRegisto()

                AReg.Tag = "Encomendas"
                AReg.LBErro.Text = Funções.LoadString("F2848") & Environment.NewLine & Environment.NewLine & LVI.SubItems(1).Text
                AReg.DS = DS
                AReg.ShowDialog()

                LVI.Selected = True
                LVI.Focused = True
                LVI.EnsureVisible()

                Return False
            End If

            DS.Clear()

            ' selecionar o documento para pedidos
            DS = Funções.BDSelect(Main.ApagarRegistoPedidosMat & "AND Req_Saida.CodOrdClb = '" & Funções.FixString(LVI.Tag) & "'")

            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Dim AReg As New ApagarRegisto()

                AReg.Tag = "PedidosMat"
                AReg.LBErro.Text = Funções.LoadString("F3266") & Environment.NewLine & Environment.NewLine & LVI.SubItems(1).Text
                AReg.DS = DS
                AReg.ShowDialog()

                LVI.Selected = True
                LVI.Focused = True
                LVI.EnsureVisible()

                Return False
            End If

            DS.Clear()

            ' selecionar o documento de requisição de compra
            DS = Funções.BDSelect(Main.ApagarRegistoPedidosCmp & "WHERE ItReqCompra.CodOrdClb = '" & Funções.FixString(LVI.Tag) & "'")

            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Dim AReg As New ApagarRegisto()

                AReg.Tag = "PedidosCmp"
                AReg.LBErro.Text = Funções.LoadString("F3363") & Environment.NewLine & Environment.NewLine & LVI.SubItems(1).Text
                AReg.DS = DS
                AReg.ShowDialog()

                LVI.Selected = True
                LVI.Focused = True
                LVI.EnsureVisible()

                Return False
            End If

            DS.Clear()

        Next

        ' Reached only when no order hit any blocking condition.
        Return True

    End Function

End Class
