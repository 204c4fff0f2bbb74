' Handles the project form's OK button, work-order list buttons and menu items, and state-change
' actions: saving, reordering work orders, stopping, finishing or closing the project, and
' finishing selected work orders. Each handler first calls form helpers such as VerificarAcesso,
' VerificarProjectoBloqueado and VerificarDatasExecucao, then changes form state and the list
' LVOT. The handlers share state through the form Tag, the Tags of RNC and EstadoProjecto, the
' flags ProjTerminado and Alterar, and Aplicar.Enabled, which OK_Click reads to decide whether to
' call GravarProjecto. Reordering and finishing selected orders write straight to the Calibra and
' TarefasOts tables through Funções.BDActualizar. Where SQL holds a boolean, its literal depends
' on Propriedades.MotorBD: False for JET and 0 for SQL.
Imports System.Environment
Imports ObsaRen.Functions.Param
Imports WindowsControl
Imports Mww5G.MyExtensions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class RegProjecto
    Inherits System.Windows.Forms.Form

    'Variáveis Globais

    'Para guardar as 3 datas diferentes de notas de fim

    'Imagens para os nós de estado
    'Indices das imagens Trabalho A -> V, KK failed, KL closed, KA maintconf, KB carriedover, KM technconf, KN budgetconf, KT difnotaccept  
    '                    Projecto Failed, Closed -> Outras imagens  


    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        'Se o foco estiver na lista de ots, neste caso abre a OT
        If LVOT.Focused And LVOT.SelectedItems.Count <> 0 Then
            ' When the work-order list has focus and a selection, OK opens that order and skips
            ' the project save path below.
            AbrirOT()
            Exit Sub
        End If

        'Para tirar o foco à tecla OK
        OK.Focus()

        'Para Alterar projecto
        If Me.Tag = "AbrirProjecto" AndAlso VerificarAcesso("MAN017") Then
            'Verificar Aplicar para ver se efectuou alterações se sim apela gravações se não responde OK
            If Aplicar.Enabled Then
                ' OK is disabled and the wait cursor shown while GravarProjecto runs, then both
                ' are restored on either outcome. DialogResult is set only when the save returns
                ' True, so a failed save keeps the form open. If access MAN017 is denied, the
                ' click does nothing.
                OK.Enabled = False
                Me.Cursor = Cursors.WaitCursor
                If GravarProjecto() Then
                    OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    Me.DialogResult = DialogResult.OK
                Else
                    OK.Enabled = True
                    Me.Cursor = Cursors.Default
                End If
            Else
                ' With Aplicar disabled no change is pending, so the form closes with OK without
                ' saving.
                OK.Enabled = True
                Me.Cursor = Cursors.Default
                Me.DialogResult = DialogResult.OK
            End If
        End If

        'Para Incluir projecto
        If Me.Tag = "IncluirProjecto" AndAlso VerificarAcesso("MAN027") Then
            ' Adding a project always saves and does not check Aplicar. If access MAN027 is
            ' denied, nothing happens.
            OK.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If GravarProjecto() Then
                OK.Enabled = True
                Me.Cursor = Cursors.Default
                Me.DialogResult = DialogResult.OK
            End If
            ' These run after both outcomes, so a failed save also gets OK re-enabled and the
            ' cursor reset.
            OK.Enabled = True
            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Moves the selected work order one place down by swapping its order number, taken from the
    ''' item text, with the item numbered one higher. Each new NroOrdClb is written to Calibra,
    ''' keyed by the item's Tag. Example: with 5 items and "003" selected, item "004" is stored as 3
    ''' and shows "003", and the selected item is stored as 4 and shows "004".
    ''' </summary>
    Private Sub ParaBaixo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParaBaixo.Click, ParaBaixoMenuItem.Click
        Dim index As Integer = 0
        Dim ParamOrdClb(0) As ObsaRen.Functions.Param


        With LVOT 'Lista cinzento ou vermelho
            If .SelectedItems.Count <> 0 AndAlso IsNumeric(.SelectedItems(0).Text) Then
                index = .SelectedItems(0).Text
                ' The bound uses Items.Count, so numbers are expected to run from 1 to Count. The
                ' item at position Count beeps instead of moving.
                If index < .Items.Count Then
                    'Trocar
                    Dim itemdown As ListViewItem = LVOT.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) CInt(i.Text) = index + 1)
                    ' If no item holds index+1, only the selected item is renumbered below.
                    If Not itemdown Is Nothing Then
                        With ParamOrdClb(0)
                            .Campo = "NroOrdClb"
                            .Tipo = DbType.Double
                            .Valor = index
                        End With
                        ' The item's text changes only when its database update succeeds, so each
                        ' row on screen follows its own write.
                        If Funções.BDActualizar("Calibra", ParamOrdClb, "CodOrdClb = '" & Funções.FixString(itemdown.Tag) & "'", Utilizador) Then
                            itemdown.Text = index.ToString("000")
                        End If
                    End If
                    ' The one-element parameter array is refilled and reused for the second
                    ' update.
                    With ParamOrdClb(0)
                        .Campo = "NroOrdClb"
                        .Tipo = DbType.Double
                        .Valor = index + 1
                    End With
                    If Funções.BDActualizar("Calibra", ParamOrdClb, "CodOrdClb = '" & Funções.FixString(.SelectedItems(0).Tag) & "'", Utilizador) Then
                        .SelectedItems(0).Text = (index + 1).ToString("000")
                    End If
                    ' Sort places the swapped items in their new positions. Zero-padding to three
                    ' digits keeps text order numeric, so "010" sorts after "009".
                    .Sort()
                    ' Aplicar is enabled even though the new numbers are already stored in
                    ' Calibra.
                    Aplicar.Enabled = True
                Else
                    Beep()
                End If
            Else
                ' With no selection, or with non-numeric item text, an information message is
                ' shown instead.
                MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            ' Focus goes back to the list so the same item can be moved again without clicking it.
            .Select() ' To put in focus
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Mirrors ParaBaixo_Click but swaps with the item numbered one lower. Example: with "002"
    ''' selected, item "001" is stored as 2 and the selected item as 1.
    ''' </summary>
    Private Sub ParaCima_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParaCima.Click, ParaCimaMenuItem.Click

        Dim index As Integer = 0

        Dim ParamOrdClb(0) As ObsaRen.Functions.Param 'Parametros de BD

        With LVOT

            'Lista cinzento ou vermelho
            If .SelectedItems.Count <> 0 AndAlso IsNumeric(.SelectedItems(0).Text) Then
                index = .SelectedItems(0).Text
                ' Position 1, or any number below it, beeps because nothing lies above it.
                If index - 1 > 0 Then
                    'Trocar
                    Dim itemup As ListViewItem = LVOT.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) CInt(i.Text) = index - 1)
                    If Not itemup Is Nothing Then

                        With ParamOrdClb(0)
                            .Campo = "NroOrdClb"
                            .Tipo = DbType.Double
                            .Valor = index
                        End With
                        If Funções.BDActualizar("Calibra", ParamOrdClb, "CodOrdClb = '" & Funções.FixString(itemup.Tag) & "'", Utilizador) Then
                            itemup.Text = index.ToString("000")
                        End If
                    End If
                    With ParamOrdClb(0)
                        .Campo = "NroOrdClb"
                        .Tipo = DbType.Double
                        .Valor = index - 1
                    End With
                    If Funções.BDActualizar("Calibra", ParamOrdClb, "CodOrdClb = '" & Funções.FixString(.SelectedItems(0).Tag) & "'", Utilizador) Then
                        .SelectedItems(0).Text = (index - 1).ToString("000")
                    End If
                    .Sort()
                    Aplicar.Enabled = True
                Else
                    Beep()
                End If
            Else
                MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select() ' To put in focus
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Chooses one of three project state changes from RNC.Tag, after the access MAN030, lock and
    ''' execution-date checks pass. Each branch stamps a time, stores a state code in
    ''' EstadoProjecto.Tag, calls VerificarEstadoProjecto, re-marks every list item and enables
    ''' Aplicar. Nothing is written to the database here.
    ''' </summary>
    Private Sub RNC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RNC.Click
        If VerificarAcesso("MAN030") Then

            If VerificarProjectoBloqueado() AndAlso VerificarDatasExecucao() Then
                ' "NR" sets the state to NR, fills any missing start or end with the programmed
                ' date and time, and gives every item image 6.
                If RNC.Tag = "NR" Then 'Parar a execução
                    DataFunNaoRealizar = Now
                    EstadoProjecto.Tag = "NR"
                    VerificarEstadoProjecto()

                    'Preencher as datas em falta com a data programada
                    If DataInicio.DateValue = "" Or HoraInicio.Text = "" Then
                        DataInicio.DateValue = CDate(DataProgramado.DateValue).ToString(Propriedades.DateFormat)
                        HoraInicio.Text = CDate(DataProgramado.DateValue & SPACE(1) & HoraProgramado.Text).ToString("HH:mm")
                    End If
                    If DataFim.DateValue = "" Or HoraFim.Text = "" Then
                        DataFim.DateValue = CDate(DataProgramado.DateValue).ToString(Propriedades.DateFormat)
                        HoraFim.Text = CDate(DataProgramado.DateValue & SPACE(1) & HoraProgramado.Text).ToString("HH:mm")
                    End If

                    For Each item As ListViewItem In LVOT.Items
                        item.ImageIndex = 6 'KA
                    Next
                    Aplicar.Enabled = True
                ElseIf RNC.Tag = "RNC" Then 'Terminar o projecto
                    DataFunNaoRealizar = Now
                    EstadoProjecto.Tag = "NR"
                    VerificarEstadoProjecto()

                    'Preencher as datas em falta com a data programada
                    If DataInicio.DateValue = "" Or HoraInicio.Text = "" Then
                        DataInicio.DateValue = CDate(DataProgramado.DateValue).ToString(Propriedades.DateFormat)
                        HoraInicio.Text = CDate(DataProgramado.DateValue & SPACE(1) & HoraProgramado.Text).ToString("HH:mm")
                    End If
                    If DataFim.DateValue = "" Or HoraFim.Text = "" Then
                        DataFim.DateValue = CDate(DataProgramado.DateValue).ToString(Propriedades.DateFormat)
                        HoraFim.Text = CDate(DataProgramado.DateValue & SPACE(1) & HoraProgramado.Text).ToString("HH:mm")
                    End If

                    'Fixar o projecto como terminado não permite alterar campos
                    ProjTerminado = True

                    For Each item As ListViewItem In LVOT.Items
                        item.SubItems(3).Text = Funções.LoadString("F2349")
                        item.ImageIndex = 6 'KA
                    Next
                    Aplicar.Enabled = True
                ElseIf RNC.Tag = "HI" Then 'Encerrar o projecto
                    DataFunEncerrar = Now
                    EstadoProjecto.Tag = "HI"
                    VerificarEstadoProjecto()
                    ' SubItems(3) requires each list item to have at least four columns.
                    For Each item As ListViewItem In LVOT.Items
                        item.SubItems(3).Text = Funções.LoadString("F2943") ' string para Encerrar OT
                        item.ImageIndex = 7 'KL
                    Next
                    Aplicar.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both task text boxes. Editing enables Aplicar only while Alterar is True.
    ''' </summary>
    Private Sub TarefasPlaneadas_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TarefasRealizadas.TextChanged, TarefasPlaneadas.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The work-order tab is found by comparing tab names, not indexes.
    ''' </summary>
    Private Sub TBProjecto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBProjecto.SelectedIndexChanged

        'para colocar o foco no listview das ots
        If TBProjecto.TabPages(TBProjecto.SelectedIndex).Name = TBOT.Name Then
            LVOT.Select()
            LVOT.Focus()
        End If

    End Sub

    Private Sub TDMPrevisto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TDMPrevisto.KeyPress
        ' Each keystroke is replaced by whatever ValidarNumero returns for it.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    Private Sub TDMPrevisto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TDMPrevisto.LostFocus
        ' On leaving the box, numeric text is rewritten through the ToDecimal extension; other
        ' text stays as typed.
        If IsNumeric(TDMPrevisto.Text) Then
            TDMPrevisto.Text = CDbl(TDMPrevisto.Text).ToDecimal
        End If
    End Sub

    ''' <summary>
    ''' Finishes the whole project, but only when its state is "EM". It needs the lock check, access
    ''' MAN029, execution dates and VerificarOTSTarefasPreviasFinais for the project's orders. It
    ''' then checks for a work order whose planned tasks are not done and asks whether to continue.
    ''' Next it sets state TM, calculates execution dates, sets ProjTerminado and marks every item.
    ''' </summary>
    Private Sub Terminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Terminar.Click
        Dim SQL As String = String.Empty
        Dim cancel As Boolean = False

        If EstadoProjecto.Tag = "EM" Then 'se estiver em execução o projecto pode-se terminar
            'Verifica se o projecto está bloqueado por outro Utilizador
            'Verifica se tem acesso ao botão
            'Verifica se existem datas para executar em relação à programação
            If VerificarProjectoBloqueado() Then

                If VerificarAcesso("MAN029") AndAlso VerificarDatasExecucao() AndAlso VerificarOTSTarefasPreviasFinais("AND Calibra.UltPrjeto = " & CodIntProjecto & SPACE(1)) Then

                    ' If MotorBD is neither JET nor SQL the filter stays empty, and the query
                    ' matches any task of the project.
                    If Propriedades.MotorBD = "JET" Then
                        SQL = "AND TarefasOts.RlzPlnMan = False" & SPACE(1)
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        SQL = "AND TarefasOts.RlzPlnMan = 0" & SPACE(1)
                    End If

                    'Verificar se existe uma OT do projecto que não esteja terminada
                    SQL = "SELECT TOP 1 TarefasOts.CodOrdClb FROM " & _
                          "(TarefasOts LEFT JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb) " & _
                          "WHERE Calibra.UltPrjeto = " & CodIntProjecto & SPACE(1) & SQL & _
                          "ORDER BY Calibra.NroOrdClb"
                    ' Returns at most one order, the lowest by NroOrdClb, belonging to this
                    ' project with a task whose RlzPlnMan is not set.
                    Using Ds As DataSet = Funções.BDSelect(SQL)
                        If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then     ' se existir uma ot por tratar emite o aviso

                            ' An exception anywhere in this block leaves cancel False, so
                            ' finishing goes ahead as if no pending order were found.
                            Try ' mesmo que de erro que continue a verificação
                                If Not Ds.Tables(0).Rows(0).IsNull("CodOrdClb") AndAlso Ds.Tables(0).Rows(0)("CodOrdClb") <> "" Then
                                    'Selecciona a página das ots
                                    TBProjecto.SelectedIndex = 2
                                    ' DoEvents lets the tab change be processed before the message
                                    ' box appears.
                                    Application.DoEvents() 'para deixar executar
                                    'Existe uma OT que foi planeado fazer mas não foram feitas as suas tarefas planeadas
                                    LVOT.SelectedItems.Clear()

                                    'Seleccionar a OT em falta na lista
                                    Dim itemadd As ListViewItem
                                    ' Finds the list item whose Tag equals the returned code. If
                                    ' that order is not in the list, no question is asked and
                                    ' finishing goes ahead.
                                    itemadd = LVOT.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(f) f.Tag = Ds.Tables(0).Rows(0)("CodOrdClb"))
                                    If Not itemadd Is Nothing Then
                                        itemadd.Selected = True
                                        itemadd.Focused = True
                                        itemadd.EnsureVisible()
                                        ' DefaultButton2 makes No the default. No cancels
                                        ' finishing and puts focus back on the list; Yes
                                        ' continues.
                                        If MsgBox(Funções.LoadString("F2966") & NewLine & NewLine & _
                                                            Funções.LoadString("F1065"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.No Then
                                            cancel = True
                                            LVOT.Select()
                                            LVOT.Focus()
                                        End If
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                        Ds.Clear()
                    End Using

                    ' cancel is True only after a No answer above.
                    If cancel Then Exit Sub 'Para não verificar as perguntas para terminar

                    DataFunTerminar = Now
                    EstadoProjecto.Tag = "TM"
                    VerificarEstadoProjecto()
                    ' CalcularDatasExecucao runs after the state becomes TM and before
                    ' ProjTerminado is set.
                    CalcularDatasExecucao()

                    'Fixar Para caso queiram adicionar nota não permitir alterar algumas datas
                    ProjTerminado = True

                    ' Every item gets text F0419 and image 4, whether or not it had pending tasks.
                    ' Only the form and list change here.
                    For Each item As ListViewItem In LVOT.Items
                        item.SubItems(3).Text = Funções.LoadString("F0419") ' string para Terminar OT
                        item.ImageIndex = 4 'KK
                    Next

                    Aplicar.Enabled = True

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Finishes the selected work orders directly in the database. First it checks access MAN007
    ''' and locks, then prior and final tasks for the selected codes. Next it lists selected orders
    ''' with unrealised planned tasks and asks whether to continue, then confirms the whole
    ''' selection. When planned tasks exist, a further question sets naoreg. For each order it
    ''' updates Calibra, logs, updates execution dates, sets FlgNaoReg, calls CriarNovaOT and
    ''' refreshes the item, and finally recomputes the order and project states.
    ''' </summary>
    Private Sub TerminarMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TerminarMenuItem.Click
        Dim SQL As String = String.Empty
        Dim cont As Integer = 0
        Dim naoreg As Boolean = False
        Dim TarefaPlaneada As New List(Of String)
        Dim ParamTer(4) As ObsaRen.Functions.Param
        Dim ParamNReg(0) As ObsaRen.Functions.Param
        Dim ParamTerTP(0) As ObsaRen.Functions.Param
        Dim ExistiTP As Boolean = False
        Dim Aviso As Boolean = True ' True pode continuar, False terminar
        Dim Mensagem1 As String = String.Empty

        If VerificarAcesso("MAN007") AndAlso VerificarOTSBloqueadas() Then

            'colocar as OTS a terminar
            For Each item As ListViewItem In LVOT.SelectedItems
                ' Builds a quoted, comma-separated list of the selected Tags; for example, A1 and
                ' B2 give 'A1', 'B2'.
                SQL = SQL & IIf(SQL = "", "'", ", '") & Funções.FixString(item.Tag) & "'"
            Next

            If VerificarOTSTarefasPreviasFinais("AND TarefasOts.CodOrdClb IN (" & SQL & ") ") Then

                If Propriedades.MotorBD = "JET" Then
                    ' SQL is rebuilt from the quoted list into a WHERE clause. GROUP BY returns
                    ' each order code once.
                    SQL = "WHERE CodOrdClb IN " & _
                          "(SELECT CodOrdClb FROM TarefasOts WHERE CodOrdClb IN (" & SQL & ") AND RlzPlnMan = False GROUP BY CodOrdClb) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    SQL = "WHERE CodOrdClb IN " & _
                          "(SELECT CodOrdClb FROM TarefasOts WHERE CodOrdClb IN (" & SQL & ") AND RlzPlnMan = 0 GROUP BY CodOrdClb) "
                End If

                SQL = "SELECT CodOrdClb, DscOrdClb FROM Calibra " & SQL & _
                      "ORDER BY CodOrdClb"
                Using Ds As DataSet = Funções.BDSelect(SQL)
                    If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then
                        Mensagem1 = Funções.LoadString("F2966") & NewLine & NewLine
                        Try
                            For Each row As DataRow In Ds.Tables(0).Rows
                                ' cont starts at 0, so the message lists up to 11 rows (0 to 10).
                                ' Every row enters TarefaPlaneada, so all those work orders get
                                ' FlgNaoReg below.
                                If Not row.IsNull("CodOrdClb") AndAlso row("CodOrdClb") <> "" Then
                                    TarefaPlaneada.Add(row("CodOrdClb"))
                                    If cont <= 10 Then Mensagem1 = Mensagem1 & " - " & row("CodOrdClb") & _
                                                If(Not row.IsNull("DscOrdClb") AndAlso row("DscOrdClb") <> "", " - " & row("DscOrdClb"), "") & NewLine
                                End If
                                cont += 1
                            Next
                            ' ExistiTP becomes True once the query returns rows and the loop runs
                            ' without an exception.
                            ExistiTP = True
                            ' cont counts every row, including rows skipped for an empty code.
                            ' Example: 15 rows list 11 codes, then "15" with text F0432.
                            If cont > 10 Then Mensagem1 = Mensagem1 & NewLine & Ds.Tables(0).Rows.Count & SPACE(1) & Funções.LoadString("F0432") & ". " & Funções.LoadString("F1065")
                            If cont <= 10 Then Mensagem1 = Mensagem1 & NewLine & Funções.LoadString("F1065")
                            ' No is the default; answering No sets Aviso to False, which skips
                            ' finishing. The list is still cleared and focus returned.
                            If MsgBox(Mensagem1, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.No Then
                                Aviso = False
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                    Ds.Clear()
                End Using


                ' Aviso stays True when no pending orders are found or when the warning block
                ' threw.
                If Aviso Then

                    Mensagem1 = Funções.LoadString("F4002") & NewLine & NewLine
                    cont = 0
                    For Each item As ListViewItem In LVOT.SelectedItems
                        ' Lists column 1 of up to 11 selected items. With 12 selected, 11 are
                        ' listed, then "12" with text F3016.
                        If cont <= 10 Then Mensagem1 = Mensagem1 & " - " & item.SubItems(1).Text & NewLine
                        cont += 1
                    Next
                    If cont > 10 Then Mensagem1 = Mensagem1 & NewLine & LVOT.SelectedItems.Count & SPACE(1) & Funções.LoadString("F3016")

                    ' Here Yes is the default button.
                    If MsgBox(Mensagem1, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then


                        If ExistiTP Then
                            ' The message key depends on Produto. Answering No sets naoreg to
                            ' True, which is later stored as FlgNaoReg; Yes leaves it False.
                            If MsgBox(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F3900", "F3899")), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1, Funções.LoadString("F0020")) = MsgBoxResult.No Then
                                naoreg = True
                            End If
                        End If

                        For Each item As ListViewItem In LVOT.SelectedItems

                            ' The parameters are rebuilt for each order, and each Now call gives
                            ' that order its own time.
                            With ParamTer(0)
                                .Campo = "StaOrdClb"
                                .Tipo = DbType.String
                                .Valor = "TM"
                            End With
                            With ParamTer(1)
                                .Campo = "CodFimFun"
                                .Tipo = DbType.String
                                .Valor = Utilizador.CodFuncionario
                            End With
                            With ParamTer(2)
                                .Campo = "DatFimFun"
                                .Tipo = DbType.DateTime
                                .Valor = Now
                            End With
                            With ParamTer(3)
                                .Campo = "CodUpdFun"
                                .Tipo = DbType.String
                                .Valor = Utilizador.CodFuncionario
                            End With
                            With ParamTer(4)
                                .Campo = "DatUpdFun"
                                .Tipo = DbType.DateTime
                                .Valor = Now
                            End With

                            'Actualizar
                            If Funções.BDActualizar("Calibra", ParamTer, "CodOrdClb = '" & Funções.FixString(item.Tag) & "'", Utilizador) Then

                                'Fazer log
                                Trabalhos.LogOT(item.Tag, Now, "TM", Utilizador.CodFuncionario)
                                ' The log, date update, FlgNaoReg, CriarNovaOT and screen update
                                ' run only when the Calibra update succeeded. A failed order is
                                ' left unchanged on screen and the loop moves on.
                                Trabalhos.ActualizarOTDatasExecucao(item.Tag)

                                'Apenas deve gerar estes registos NaoReg dentro das tarefas preventivas
                                If ExistiTP And TarefaPlaneada.IndexOf(item.Tag) <> -1 Then ' verifica se esta OT esta planeada 
                                    ' Only orders returned by the pending-task query get the flag,
                                    ' and only their tasks with RlzPlnMan not set are updated.
                                    ParamTerTP(0).Campo = "FlgNaoReg"
                                    ParamTerTP(0).Tipo = DbType.Boolean
                                    ParamTerTP(0).Valor = naoreg
                                    If Propriedades.MotorBD = "JET" Then
                                        Funções.BDActualizar("TarefasOts", ParamTerTP, "CodOrdClb = '" & Funções.FixString(item.Tag) & "' AND RlzPlnMan = False")
                                    ElseIf Propriedades.MotorBD = "SQL" Then
                                        Funções.BDActualizar("TarefasOts", ParamTerTP, "CodOrdClb = '" & Funções.FixString(item.Tag) & "' AND RlzPlnMan = 0")
                                    End If
                                End If

                                'Verificar se existe a próxima ot e não esta planeada
                                Trabalhos.CriarNovaOT(item.Tag)

                                'actualizar ecrã
                                item.SubItems(3).Text = Funções.LoadString("F0419") ' string para Terminar OT
                                item.ImageIndex = 4 'KK
                            End If
                        Next

                        ' Rever o estado das OTS
                        VerificarEstadoProjectoOT()

                        'a segunda parte do Rever o estado do Projecto
                        VerificarEstadoProjecto()

                        'Activar o botão Aplicar
                        Aplicar.Enabled = True

                    End If
                End If
                'Limpar a lista de OTS Planeadas
                TarefaPlaneada.Clear()

            End If
        End If

        ' Focus returns to the list in every outcome, including denied access or a cancelled
        ' question.
        LVOT.Select()
        LVOT.Focus()

    End Sub

    Private Sub UndCalendario_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndCalendario.SelectedValueChanged
        ' Changing the calendar unit enables Aplicar only while Alterar is True.
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub
End Class
