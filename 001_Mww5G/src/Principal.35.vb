' Deletes records picked in the form's LVPrincipal list view. ExcluirEncomenda removes an order
' requisition together with its dependent rows, and ExcluirItemCusto removes a single cost entry
' from Cadap. Both read the selected item's Tag to get the database key and run guard queries and
' a confirmation before any delete. They then push follow-up updates to Main, Encomendas or
' Trabalhos and queue cost indicators in FAguardarIndicadores.InputIndCustos, whose BWIndCustos
' worker is started only when it is not busy. After a successful delete each method removes the
' list row, selects a neighbouring row and refreshes StatusItem.
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Parametros
Imports WindowsControl


Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "ATRIBUTOS"

#End Region

#Region "MÉTODOS"

    ''' <summary>
    ''' Deletes the order requisition whose UltRqcEnc key is the selected item's Tag. Only orders in
    ''' state DRF or ENC with no 'E' movement in Movimentos get past the guards. Data needed for
    ''' follow-up updates is read from Cadap and ReqEncCompra before those tables are cleared,
    ''' because after the deletes that data is gone.
    ''' </summary>
    Public Sub ExcluirEncomenda()

        ' Custos collects distinct non-empty CodGastos codes and Compras collects distinct
        ' purchase requisition numbers, so each cost document and purchase is refreshed once after
        ' the delete.
        Dim Custos As New List(Of String)
        Dim Compras As New List(Of Integer)

        Dim Codigo As String = String.Empty
        Dim Tarefa As String = String.Empty
        Dim Excepcao As Boolean = False

        Dim Indice As Integer = 0
        Dim Indicador As New InputIndicador
        ' Set only when at least one indicator input was queued, so the background worker is not
        ' started without work.
        Dim ActIndicadores As Boolean = False

        With LVPrincipal

            If .SelectedItems.Count <> 0 Then

                '//Verificar se a encomenda está preparada / em preparação
                Codigo = "SELECT StaRqcEnc FROM ReqEnc WHERE UltRqcEnc = " & .SelectedItems(0).Tag
                Using dsEnc As System.Data.DataSet = Funções.BDSelect(Codigo)
                    If dsEnc.Tables.Count <> 0 AndAlso dsEnc.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' A null status becomes an empty string and the result is uppercased,
                            ' so the state check is case-insensitive. When no row is found Tarefa
                            ' stays empty and the order is rejected.
                            Tarefa = If(Not dsEnc.Tables(0).Rows(0).IsNull("StaRqcEnc"), dsEnc.Tables(0).Rows(0).Item("StaRqcEnc"), "").ToString.ToUpper
                        Catch exN As Exception
                        End Try
                    End If
                    dsEnc.Clear()
                End Using

                ' Example: a stored 'enc' becomes 'ENC' and passes, while any other value, or no
                ' row at all, shows F2810 and sets Excepcao, which skips every later step.
                If Tarefa <> "DRF" And Tarefa <> "ENC" Then
                    MsgBox(Funções.LoadString("F2810"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Excepcao = True
                End If

                '//Verificar se já foi efectuado o abastecimento ao Armazem
                If Not Excepcao Then
                    ' An entry of type 'E' in Movimentos linked to this order blocks the deletion
                    ' with message F2775.
                    Codigo = "SELECT UltMovMto FROM Movimentos " & _
                             "WHERE UltRqcEnc = " & .SelectedItems(0).Tag & " " & _
                             "AND CodMovMto = 'E'"
                    Using dsMovimento As System.Data.DataSet = Funções.BDSelect(Codigo)
                        If dsMovimento.Tables.Count <> 0 AndAlso dsMovimento.Tables(0).Rows.Count <> 0 Then
                            MsgBox(Funções.LoadString("F2775"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            Excepcao = True
                        End If
                        dsMovimento.Clear()
                    End Using
                End If

                '//Apresenta uma mensagem de queestão 
                If Not Excepcao Then
                    ' The prompt shows the item text and its first subitem. DefaultButton2 makes
                    ' No the default, so pressing Enter cancels.
                    If MsgBox(Funções.LoadString("F2776") & " " & _
                              .SelectedItems(0).Text & " - " & _
                              .SelectedItems(0).SubItems(1).Text & " ?", _
                              MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, _
                              Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                        ' Each Cadap row of the order adds its cost document code, and rows with a
                        ' CodOrdClb also add an indicator input built from year, object, system
                        ' and entity.
                        Codigo = "SELECT CodGastos, DatAptReg, CodOrdClb, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte " & _
                                 "FROM Cadap WHERE UltRqcEnc = " & .SelectedItems(0).Tag
                        Using dsAprovisionamentos As System.Data.DataSet = Funções.BDSelect(Codigo)
                            If dsAprovisionamentos.Tables.Count <> 0 Then
                                Try
                                    For Each daRow As DataRow In dsAprovisionamentos.Tables(0).Rows
                                        ' IndexOf filters duplicates, so several rows sharing one
                                        ' cost document lead to a single recalculation.
                                        If Not daRow.IsNull("CodGastos") AndAlso _
                                         daRow.Item("CodGastos") <> "" AndAlso _
                                         Custos.IndexOf(daRow.Item("CodGastos")) = -1 Then
                                            Custos.Add(daRow.Item("CodGastos"))
                                        End If
                                        If Not daRow.IsNull("CodOrdClb") AndAlso _
                                         daRow.Item("CodOrdClb") <> "" Then

                                            Indicador = New InputIndicador With {.Ano = CDate(If(Not daRow.IsNull("DatAptReg"), daRow.Item("DatAptReg"), Now)).Year, _
                                                                                 .CodObjeto = CStr(If(Not daRow.IsNull("CodObjeto"), daRow.Item("CodObjeto"), "")), _
                                                                                 .CodSistema = CStr(If(Not daRow.IsNull("CodSistem"), daRow.Item("CodSistem"), "")), _
                                                                                 .FlgTipEntidade = CStr(If(Not daRow.IsNull("FlgTipEnt"), daRow.Item("FlgTipEnt"), "I"))}
                                            ' CodCliNte is used only for type 'E'. Type 'I' and
                                            ' any other type use CodCenCst, and a null FlgTipEnt
                                            ' defaults to 'I'.
                                            If Indicador.FlgTipEntidade = "I" Then
                                                Indicador.CodEntidade = CStr(If(Not daRow.IsNull("CodCenCst"), daRow.Item("CodCenCst"), ""))
                                            ElseIf Indicador.FlgTipEntidade = "E" Then
                                                Indicador.CodEntidade = CStr(If(Not daRow.IsNull("CodCliNte"), daRow.Item("CodCliNte"), ""))
                                            Else
                                                Indicador.CodEntidade = CStr(If(Not daRow.IsNull("CodCenCst"), daRow.Item("CodCenCst"), ""))
                                            End If
                                            ' Indicators go into the shared InputIndCustos list
                                            ' here, before any of the delete statements run.
                                            FAguardarIndicadores.InputIndCustos.Add(Indicador)
                                            ActIndicadores = True

                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            End If
                            dsAprovisionamentos.Clear()
                        End Using

                        ' Purchase links with UltReqCmp = -1 are excluded, so Compras holds only
                        ' real purchase requisition numbers.
                        Codigo = "SELECT UltReqCmp FROM ReqEncCompra " & _
                                 "WHERE UltRqcEnc = " & .SelectedItems(0).Tag & " " & _
                                 "AND UltReqCmp <> -1 "
                        Using dsCompras As System.Data.DataSet = Funções.BDSelect(Codigo)
                            If dsCompras.Tables.Count <> 0 Then
                                Try
                                    For Each daRow As DataRow In dsCompras.Tables(0).Rows
                                        If Not daRow.IsNull("UltReqCmp") AndAlso _
                                           Compras.IndexOf(daRow.Item("UltReqCmp")) = -1 Then
                                            Compras.Add(CInt(daRow.Item("UltReqCmp")))
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            End If
                            dsCompras.Clear()
                        End Using

                        '//Apaga no Requisição de Encomenda: Consultas || Items || Items de Consultas || Custos
                        Funções.BDDelete("DELETE FROM ReqEncConsultas WHERE UltRqcEnc = " & .SelectedItems(0).Tag)
                        Funções.BDDelete("DELETE FROM ReqEncItem WHERE UltRqcEnc = " & .SelectedItems(0).Tag)
                        Funções.BDDelete("DELETE FROM ReqEncItemConsul WHERE UltRqcEnc = " & .SelectedItems(0).Tag)
                        Funções.BDDelete("DELETE FROM ReqEncCustos WHERE UltRqcEnc = " & .SelectedItems(0).Tag)
                        Funções.BDDelete("DELETE FROM Cadap WHERE UltRqcEnc = " & .SelectedItems(0).Tag)
                        Funções.BDDelete("DELETE FROM ReqEncCompra WHERE UltRqcEnc = " & .SelectedItems(0).Tag)
                        Funções.BDDelete("DELETE FROM LinksReqEnc WHERE UltRqcEnc = " & .SelectedItems(0).Tag)
                        Funções.BDDelete("DELETE FROM ReqEncNotasAdc WHERE UltRqcEnc = " & .SelectedItems(0).Tag)

                        ' The child tables above are cleared first and their results are not
                        ' checked. Only the outcome of this ReqEnc delete decides whether
                        ' counters, Main, cost documents, indicators, purchases and the list view
                        ' are updated.
                        If Funções.BDDelete("DELETE FROM ReqEnc WHERE UltRqcEnc = " & .SelectedItems(0).Tag) Then
                            '//Actualiza o número de encomendas nas listas 
                            If Tarefa = "DRF" Then
                                ' The counter decremented follows the state read at the start, and
                                ' the check keeps it from going below zero.
                                If NroEncomendas.EmPreparacao <> 0 Then NroEncomendas.EmPreparacao -= 1
                            ElseIf Tarefa = "ENC" Then
                                If NroEncomendas.Preparadas <> 0 Then NroEncomendas.Preparadas -= 1
                            End If
                            Main.ExcluirEncomenda(CInt(.SelectedItems(0).Tag))
                            For Each Custo In Custos
                                Main.ActualizarValorDocumentoCusto(Custo)
                            Next
                            ' Started only when indicators were queued. If the worker is already
                            ' running it is not restarted, and the new entries stay in
                            ' InputIndCustos.
                            If ActIndicadores AndAlso Not FAguardarIndicadores.BWIndCustos.IsBusy Then FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                            For Each UltReqCmp In Compras
                                Encomendas.ActualizarRecepcaoPedidoCompra(UltReqCmp)
                            Next

                        '//Actualiza a ListView
                        Indice = .SelectedItems(0).Index
                        .Items.RemoveAt(.SelectedItems(0).Index)
                        If .Items.Count <> 0 Then
                            StatusItem.Text = CStr(.Items.Count) & " " & Funções.LoadString("F2658")
                            ' Example: with 5 rows, removing index 4 leaves Count 4, so Indice
                            ' drops to 3 and the new last row is selected. Removing index 2 keeps
                            ' Indice at 2, which now holds the row that followed.
                            If .Items.Count <= Indice Then Indice = .Items.Count - 1
                            .Items.Item(Indice).Selected = True
                            .Items.Item(Indice).Focused = True
                            .Items.Item(Indice).EnsureVisible()
                        Else
                            StatusItem.Text = ""
                        End If

                        '//Actualiza o Nro de Encomendas
                        ActualizarNumeroEncomendas()
                        End If
                    End If
                End If
            Else
                ' Shown when no row is selected. No query or delete runs in that case.
                MsgBox(Funções.LoadString("F2719"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            ' Focus returns to the list on every path, including rejections and a No answer.
            .Select()
            .Focus()

        End With

    End Sub

    ''' <summary>
    ''' Deletes the Cadap cost entry for the selected item. The Tag's first character is a type
    ''' letter (A, M and H are tested here) and the rest is the UltAptReg key. The delete needs the
    ''' CST006 or CST003 grant, PAR007 for A items or PAR009 for M items, a row without FlgArmaze
    ''' and a work order not in status HI.
    ''' </summary>
    Public Sub ExcluirItemCusto()

        Dim Acessos As New List(Of Functions.Acesso)
        Dim Data As Integer = 0
        Dim CodigoCusto As String = String.Empty
        Dim Reencomenda As Integer = -1
        Dim CodOrdClb As String = String.Empty
        Dim Codigo As String = String.Empty
        Dim Tarefa As String = String.Empty
        Dim DataSet As New System.Data.DataSet
        Dim StaOrdClb As String = String.Empty
        Dim Indice As Integer = 0
        Dim Indicador As New InputIndicador
        Dim Parametros(4) As Param
        Dim PosReencomenda As Boolean = False
        Dim PodeRemover As Boolean = True
        Dim ArmazemAut As Boolean = False

        With LVPrincipal

            If .SelectedItems.Count <> 0 Then

                ' Substring(1) drops the type letter. For example, Tag "H123" gives Tarefa "123",
                ' which is used as UltAptReg in the queries.
                Tarefa = .SelectedItems.Item(0).Tag.ToString.Substring(1)

                Acessos.Add(New Acesso With {.CodAcesso = "CST006", .ResAcesso = False})
                Acessos.Add(New Acesso With {.CodAcesso = "CST003", .ResAcesso = False})
                Acessos.Add(New Acesso With {.CodAcesso = "PAR007", .ResAcesso = False})
                Acessos.Add(New Acesso With {.CodAcesso = "PAR009", .ResAcesso = False})
                ' VerificarAcessos is given the four codes with ResAcesso False and also receives
                ' PosReencomenda. When PosReencomenda is False afterwards, the user is asked
                ' instead (F5089) whether to open RenovarPosto.
                Funções.VerificarAcessos(Utilizador, Acessos, PosReencomenda)

                If PosReencomenda Then
                    ' PodeRemover starts True and is set False when the user holds CST006, or
                    ' holds CST003 and VerificarUtilizadorItemCusto returns True for this entry.
                    ' The branch below runs only when it is False; otherwise F1114 is shown.
                    If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "CST006").ResAcesso Then
                        PodeRemover = False
                    ElseIf Acessos.FirstOrDefault(Function(X) X.CodAcesso = "CST003").ResAcesso Then
                        If Funções.VerificarUtilizadorItemCusto(Utilizador, Tarefa, False) Then PodeRemover = False
                    End If

                    If Not PodeRemover Then

                        ' LEFT JOIN keeps entries without a work order. Their StaOrdClb comes back
                        ' null and becomes an empty string, so the HI check does not block them.
                        Codigo = "SELECT Cadap.CodGastos, Cadap.DatAptReg, Cadap.FlgArmaze, " & _
                                        "Cadap.UltRqcEnc, Cadap.CodOrdClb, Calibra.StaOrdClb, " & _
                                        "Cadap.CodObjeto, Cadap.CodSistem, Cadap.FlgTipEnt, Cadap.CodCenCst, Cadap.CodCliNte " & _
                                 "FROM (Cadap " & _
                                        "LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                                 "WHERE Cadap.UltAptReg = " & Tarefa
                        DataSet = Funções.BDSelect(Codigo)
                        If DataSet.Tables.Count <> 0 AndAlso DataSet.Tables(0).Rows.Count <> 0 Then
                            Try
                                With DataSet.Tables(0).Rows(0)
                                    CodigoCusto = CStr(If(Not .IsNull("CodGastos"), .Item("CodGastos"), ""))
                                    ' A null DatAptReg falls back to the current year, as in
                                    ' ExcluirEncomenda.
                                    Data = CDate(If(Not .IsNull("DatAptReg"), .Item("DatAptReg"), Now)).Year
                                    ArmazemAut = CBool(If(Not .IsNull("FlgArmaze"), .Item("FlgArmaze"), False))
                                    ' -1 marks an entry with no linked order requisition, which
                                    ' skips the order refresh after the delete.
                                    Reencomenda = CInt(If(Not .IsNull("UltRqcEnc"), .Item("UltRqcEnc"), -1))
                                    CodOrdClb = CStr(If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), ""))
                                    StaOrdClb = CStr(If(Not .IsNull("StaOrdClb"), .Item("StaOrdClb"), ""))
                                    ' The indicator is filled only for entries with a work order.
                                    ' FlgTipEnt defaults to "" here, which still takes the
                                    ' CodCenCst branch, like 'I'.
                                    If CodOrdClb <> "" Then
                                        Indicador.Ano = Data
                                        Indicador.CodObjeto = CStr(If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), ""))
                                        Indicador.CodSistema = CStr(If(Not .IsNull("CodSistem"), .Item("CodSistem"), ""))
                                        Indicador.FlgTipEntidade = CStr(If(Not .IsNull("FlgTipEnt"), .Item("FlgTipEnt"), ""))
                                        If Indicador.FlgTipEntidade = "I" Then
                                            Indicador.CodEntidade = CStr(If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), ""))
                                        ElseIf Indicador.FlgTipEntidade = "E" Then
                                            Indicador.CodEntidade = CStr(If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), ""))
                                        Else
                                            Indicador.CodEntidade = CStr(If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), ""))
                                        End If
                                    End If
                                End With
                            Catch ex As Exception
                            End Try
                        End If
                        DataSet.Clear()

                        ' The guards run in this order: FlgArmaze, PAR007 for A, PAR009 for M,
                        ' then status HI. Each one jumps to sair, which only refocuses the list,
                        ' so nothing is deleted.
                        If ArmazemAut Then
                            MsgBox(Funções.LoadString("F2012"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            GoTo sair
                        End If

                        If .SelectedItems.Item(0).Tag.ToString.StartsWith("A") Then
                            If Not Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR007").ResAcesso Then
                                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                                GoTo sair
                            End If
                        End If

                        If .SelectedItems.Item(0).Tag.ToString.StartsWith("M") Then
                            If Not Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR009").ResAcesso Then
                                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                                GoTo sair
                            End If
                        End If

                        ' A work order in status HI blocks removal of its cost entries with
                        ' message F2951.
                        If StaOrdClb = "HI" Then
                            MsgBox(Funções.LoadString("F2951"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            GoTo sair
                        End If

                        If MsgBox(Funções.LoadString("F0121") & " " & .SelectedItems.Item(0).SubItems.Item(1).Text & "?", _
                                  MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, _
                                  Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                            ' Every follow-up update, and the row removal, depends on this delete
                            ' succeeding.
                            If Funções.BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & Tarefa) Then
                                If CodOrdClb <> "" Then
                                    FAguardarIndicadores.InputIndCustos.Add(Indicador)
                                    If Not FAguardarIndicadores.BWIndCustos.IsBusy Then FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                                End If

                                If Not String.IsNullOrEmpty(CodOrdClb) Then
                                    ' Only H items trigger the work order refresh, in this order:
                                    ' execution dates, then times, then the work order row in
                                    ' Main.
                                    If .SelectedItems(0).Tag.ToString.Substring(0, 1).ToUpper = "H" Then
                                        Trabalhos.ActualizarOTDatasExecucao(CodOrdClb)
                                        Trabalhos.CalcularOTTempos(CodOrdClb)
                                        Main.ActualizarOrdemTrabalho(CodOrdClb)
                                    End If
                                End If

                                If Reencomenda <> -1 Then
                                    ' The linked order's reception is recalculated with the
                                    ' current user's employee code before its row in Main is
                                    ' refreshed.
                                    Encomendas.ActualizarRecepcaoEncomenda(Reencomenda, Utilizador.CodFuncionario)
                                    Main.ActualizarEncomenda(Reencomenda)
                                End If

                                'Actualiza o valor do documento de custo
                                If CodigoCusto <> String.Empty Then Main.ActualizarValorDocumentoCusto(CodigoCusto)

                                ' The selection moves the same way as in ExcluirEncomenda: the
                                ' same index when a row follows, else the new last row.
                                Indice = .SelectedItems.Item(0).Index
                                .Items.RemoveAt(Indice)
                                If .Items.Count <> 0 Then
                                    StatusItem.Text = CStr(.Items.Count) & " " & Funções.LoadString("F0101")
                                    If .Items.Count <= Indice Then Indice = .Items.Count - 1
                                    .Items.Item(Indice).Selected = True
                                    .Items.Item(Indice).Focused = True
                                    .Items.Item(Indice).EnsureVisible()
                                Else
                                    StatusItem.Text = ""
                                End If
                                ' Column widths are adjusted after the row is removed.
                                Funções.RedimListView(LVPrincipal)
                            End If
                        End If
                    Else
                        MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                Else
                    If MsgBox(Funções.LoadString("F5089"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        ' The renewal dialog receives the current Produto and Utilizador and is
                        ' shown modally. No delete happens on this path.
                        Dim Janela As New RenovarPosto With {.Produto = Produto, .Funcionario = Utilizador}
                        Janela.ShowDialog()
                    End If
                End If
            Else
                ' Shown when no row is selected. The method then only refocuses the list.
                MsgBox(Funções.LoadString("F0093"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If

' Common exit for the guards above and for the normal end, so the list always gets focus back.
sair:

            .Select()
            .Focus()

        End With

    End Sub

#End Region

End Class
