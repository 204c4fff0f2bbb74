' These PedidosMan form methods drive the pedido list in LVPedidos: searching, resetting the
' filter, deleting, printing, opening the log, and popping up notices about new pedidos. Search
' state lives in the shared strings CondPedidos and CondImpPedidos. ProcurarPedidos appends to
' both before CarregarPedidos reloads the list, and printing reuses CondImpPedidos so the report
' matches the list. NotificarPedidosNovos and CarregarPedidosLista share NovosPedidos, the list of
' UltPedTrb values already known, which keeps a pedido from being announced twice. Actions that
' change data or open dialogs first call CancelarPedidosMan and stop the TPedidosMan timer, then
' restart the timer afterwards.
Imports System.Data.OleDb
Imports GalteTra
Imports System.Text.RegularExpressions
Imports WindowsControl
Imports ObsaRen

Partial Public Class PedidosMan
    Inherits System.Windows.Forms.Form


#Region "Declarações"

#End Region


#Region "Métodos"

    ''' <summary>
    ''' Runs the given query and adds each non-null UltPedTrb that is not yet in NovosPedidos, so
    ''' the list never holds duplicates. For example, rows 12, 15, 12 against an existing {15} add
    ''' 12 only once. An exception while reading rows is swallowed, and any values added before it
    ''' stay in the list.
    ''' </summary>
    Public Sub CarregarPedidosLista(Command As String)
        Using RsPedidos As DataSet = Funcoes.BDSelect(Command)
            ' A result with no tables leaves NovosPedidos unchanged.
            If RsPedidos.Tables.Count <> 0 Then
                Try
                    For Each DrPedido As DataRow In RsPedidos.Tables(0).Rows
                        If Not DrPedido.IsNull("UltPedTrb") AndAlso NovosPedidos.IndexOf(CInt(DrPedido("UltPedTrb"))) = -1 Then
                            NovosPedidos.Add(CInt(DrPedido("UltPedTrb")))
                        End If
                    Next
                Catch
                End Try
            End If
            RsPedidos.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Works on the first selected object only. Deletion is allowed for states P, A and N; any
    ''' other state gets a message instead.
    ''' </summary>
    Public Sub ExcluirPedido()
        If LVPedidos.SelectedObjects.Count = 0 Then
            MsgBox(Funcoes.LoadString("F1674"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
        Else
            ' The refresh timer stays stopped through the confirmation dialog and the deletes, so
            ' a reload cannot replace the selection midway. It is restarted at the end whether or
            ' not anything was deleted.
            CancelarPedidosMan()
            TPedidosMan.Stop()
            Dim ObjListView As PedidosManObjListView = CType(LVPedidos.SelectedObjects(0), PedidosManObjListView)
            If ObjListView.Estado = "P" Or ObjListView.Estado = "A" Or ObjListView.Estado = "N" Then
                If MsgBox(Funcoes.LoadString("F1722") & " " & ObjListView.NroPedido.ToString("00000") & " - " & ObjListView.Titulo & "?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funcoes.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' The dependent tables are cleared only after the PTs delete reports success.
                    ' They key on NroPedTrb as a five-digit zero-padded string (NroPedido 42
                    ' becomes '00042'), while PTs keys on the numeric UltPedTrb.
                    If Funcoes.BDDelete("DELETE FROM PTs WHERE UltPedTrb = " & ObjListView.NroPedido) Then
                        Funcoes.BDDelete("DELETE FROM PrevisaoPTs WHERE NroPedTrb = '" & Funcoes.FixString(ObjListView.NroPedido.ToString("00000")) & "'")
                        Funcoes.BDDelete("DELETE FROM LinksPts WHERE NroPedTrb = '" & Funcoes.FixString(ObjListView.NroPedido.ToString("00000")) & "'")
                        Funcoes.BDDelete("DELETE FROM MensagensPTs WHERE NroPedTrb = '" & Funcoes.FixString(ObjListView.NroPedido.ToString("00000")) & "'")
                        ' Records the deletion in the pedido log with action "D" and the current
                        ' user's CodFuncionario.
                        Trabalhos.LogPT(ObjListView.NroPedido.ToString("00000"), Now, "D", Principal.Utilizador.CodFuncionario)
                        ' Only pedidos in state N queue an InputIndicador entry for the background
                        ' worker.
                        If ObjListView.Estado = "N" Then
                            ' CodEntidade takes CodCliNte when FlgTipEnt is "E", and CodCenCst for
                            ' any other value.
                            Dim InputIndicador As New InputIndicador() With {.Ano = ObjListView.DatPedido.Year,
                                                                             .CodObjeto = ObjListView.CodObjeto,
                                                                             .CodSistema = ObjListView.CodSistem,
                                                                             .FlgTipEntidade = ObjListView.FlgTipEnt,
                                                                             .CodEntidade = If(ObjListView.FlgTipEnt = "E", ObjListView.CodCliNte, ObjListView.CodCenCst)
                                                                            }
                            Principal.FAguardarIndicadores.InputIndPTS.Add(InputIndicador)
                            ' RunWorkerAsync throws if the BackgroundWorker is already running, so
                            ' it is started only when idle; otherwise the new entry is just left
                            ' in InputIndPTS.
                            If Not Principal.FAguardarIndicadores.BWIndPT.IsBusy = True Then Principal.FAguardarIndicadores.BWIndPT.RunWorkerAsync()
                        End If
                        ' The list is reloaded only after a successful PTs delete, so a declined
                        ' or failed delete keeps the current view.
                        CarregarPedidos()
                    End If
                End If
            Else
                MsgBox(Funcoes.LoadString("F5052"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            End If
            TPedidosMan.Start()
        End If
        ' Focus returns to the list on every path, including when nothing was selected.
        LVPedidos.Focus()
        LVPedidos.Select()
    End Sub

    ''' <summary>
    ''' Opens FImprimirPedido with two choices. Opção1 is the selected pedido, with its five-digit
    ''' number in Tag. Opção2 shows how many items are in the list.
    ''' </summary>
    Public Sub ImprimirPedidos()
        If LVPedidos.SelectedObject IsNot Nothing Then
            Dim LV As PedidosManObjListView = CType(LVPedidos.SelectedObject, PedidosManObjListView)
            With FImprimirPedido
                .Opção1.Text = LV.NroPedido.ToString("00000") & " - " & LV.Titulo
                .Opção1.Tag = LV.NroPedido.ToString("00000")
                .Opção2.Text = LVPedidos.Items.Count & " " & Funcoes.LoadString("F1645")
                ' The print condition joins the search condition and the login entity condition,
                ' so the printout covers the same pedidos as the list.
                .Condição = CondImpPedidos & CondImpLoginEntidade
                .Filtro = FiltroPedidos
                .OrdImprimir = OrdemPedidos
                .ShowDialog()
            End With
        Else
            MsgBox(Funcoes.LoadString("F1674"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
        End If
    End Sub

    Public Sub LimparFiltro()
        ProcurarPor.Text = Funcoes.LoadString("F0363")
        ' The gray colour marks the placeholder text. ProcurarPedidos runs a search only when the
        ' text is black, so the placeholder is never searched for.
        ProcurarPor.ForeColor = Color.Gray
        LBLimpar.Enabled = False
        'Menus
        CMListagemLimpar.Enabled = False
        CMPedidosManTodos.Checked = True
        CMListagemPedidosTodos.Checked = True
        CMPedidosManComOrc.Checked = False
        CMListagemPedidosComOrc.Checked = False
        CMPedidosManSemOrc.Checked = False
        CMListagemPedidosSemOrc.Checked = False
        CMPedidosManPendentes.Checked = True
        CMListagemPedidosPendentes.Checked = True
        CMPedidosManAprovados.Checked = True
        CMListagemPedidosAprovados.Checked = True
        CMPedidosManOrcamentados.Checked = True
        CMListagemPedidosOrcamentados.Checked = True
        CMPedidosManRejeitados.Checked = False
        CMListagemPedidosRejeitados.Checked = False
        CMPedidosManAtendimento.Checked = False
        CMListagemPedidosAtendimento.Checked = False
        CMPedidosManAtendidos.Checked = False
        CMListagemPedidosAtendidos.Checked = False
        CMPedidosManConcluidos.Checked = False
        CMListagemPedidosConcluidos.Checked = False
        ' FConjuntoPedidos is first reset by its own LimparFiltro, then given the same three
        ' default states as the menus.
        With FConjuntoPedidos
            .LimparFiltro()
            .CBPendente.Checked = True
            .CBAprovado.Checked = True
            .CBOrcamentado.Checked = True
        End With
    End Sub

    ''' <summary>
    ''' Shows the log window modally with the timer stopped, then reloads the list once the window
    ''' closes.
    ''' </summary>
    Public Sub LogPedido()
        CancelarPedidosMan()
        TPedidosMan.Stop()
        Dim LogPedidosMan As New LogPedidosMan
        LogPedidosMan.ShowDialog()
        CarregarPedidos()
        TPedidosMan.Start()
        LVPedidos.Select()
        LVPedidos.Focus()
    End Sub

    ''' <summary>
    ''' Has two modes, chosen by CarregarNovosPedidos. When the flag is set it is cleared at once,
    ''' so later calls take the second mode. The first mode loads every pedido flagged FlgNovoPt
    ''' into NovosPedidos and shows one summary popup with the count. The second mode shows a
    ''' detailed popup for at most one pedido not yet in NovosPedidos per call. Both modes skip the
    ''' query when CondPedidos is empty.
    ''' </summary>
    Public Sub NotificarPedidosNovos()
        Dim CondNovosPT As String = String.Empty
        Dim NotificarPT As String = String.Empty
        If CarregarNovosPedidos = True Then
            CarregarNovosPedidos = False

            '#0 Carregar Lista com novos pedidos
            If Not CondPedidos = "" Then
                ' The boolean literal depends on Propriedades.MotorBD: JET uses True and SQL uses
                ' 1. For any other engine CondNovosPT stays empty and the FlgNovoPt filter is
                ' dropped.
                If Propriedades.MotorBD = "JET" Then
                    CondNovosPT = "AND PTs.FlgNovoPt = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondNovosPT = "AND PTs.FlgNovoPt = 1 "
                End If
                ' The joins are nested in parentheses, one per LEFT JOIN, as the Jet engine
                ' requires for multiple joins. GROUP BY makes each UltPedTrb appear once.
                Dim CondPedFinal = "SELECT PTs.UltPedTrb FROM ((((((((((PTs " &
                               "LEFT JOIN Funcionario AS FuncPT ON PTs.CodFunCnr = FuncPT.CodFunCnr) " &
                               "LEFT JOIN Objectos ON PTs.CodObjeto = Objectos.CodObjeto) " &
                               "LEFT JOIN Cencusto ON PTs.CodCenCst = Cencusto.CodCenCst) " &
                               "LEFT JOIN Forneced AS Cliente ON PTs.CodCliNte = Cliente.CodForNcd) " &
                               "LEFT JOIN Especialidade ON PTs.CodEspCld = Especialidade.CodEspCld) " &
                               "LEFT JOIN Forneced ON PTs.CodForNcd = Forneced.CodForncd) " &
                               "LEFT JOIN CalibraPTs ON PTs.NroPedTrb = CalibraPTs.NroPedTrb) " &
                               "LEFT JOIN Calibra ON CalibraPTs.CodOrdClb = Calibra.CodOrdClb) " &
                               "LEFT JOIN Funcionario AS FuncOT ON Calibra.CodFunCnr = FuncOT.CodFunCnr) " &
                               "LEFT JOIN Funcionario AS FuncPT1 ON PTs.CodFunDes = FuncPT1.CodFunCnr) " &
                               CondPedidos & CondLoginEntidade &
                               "AND (PTs.FlgTipEnt = 'I' OR (PTs.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C')) " &
                               CondNovosPT & "GROUP BY PTs.UltPedTrb ORDER BY PTs.UltPedTrb"

                CarregarPedidosLista(CondPedFinal)
            End If

            '#1 Notificar se houver novos Pedidos Trabalho
            If NovosPedidos.Count <> 0 Then
                NotificarPT = Funcoes.LoadString("F1710") & " " & NovosPedidos.Count & " " & Funcoes.LoadString("F1675")
                ' The refresh timer is stopped while the popup is shown and is not restarted here.
                Principal.PedManutenção.TPedidosMan.Stop()
                With PedNotifier
                    .TitleText = Funcoes.LoadString("F1659")
                    .ContentText = NotificarPT
                    .Image = My.Resources.PedMan32
                    .Popup()
                End With
            End If
        Else
            '#3 Caso o notificador não tenha condição por Pedido Trabalho, apenas seleciona a condição já existente
            If Not CondPedidos = "" Then
                If Propriedades.MotorBD = "JET" Then
                    CondNovosPT = "AND PTs.FlgNovoPt = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondNovosPT = "AND PTs.FlgNovoPt = 1 "
                End If
                ' Same joins and filters as the first mode, but it also selects the fields used in
                ' the popup text and has no GROUP BY.
                Dim CondPedFinal = "SELECT PTs.UltPedTrb, PTs.CodFunCnr, FuncPT.NomFunCnr, PTs.NroPedTrb, PTs.DscPedTrb, PTs.ObsPedTrb " &
                                   "FROM ((((((((((PTs " &
                                   "LEFT JOIN Funcionario AS FuncPT ON PTs.CodFunCnr = FuncPT.CodFunCnr) " &
                                   "LEFT JOIN Objectos ON PTs.CodObjeto = Objectos.CodObjeto) " &
                                   "LEFT JOIN Cencusto ON PTs.CodCenCst = Cencusto.CodCenCst) " &
                                   "LEFT JOIN Forneced AS Cliente ON PTs.CodCliNte = Cliente.CodForNcd) " &
                                   "LEFT JOIN Especialidade ON PTs.CodEspCld = Especialidade.CodEspCld) " &
                                   "LEFT JOIN Forneced ON PTs.CodForNcd = Forneced.CodForncd) " &
                                   "LEFT JOIN CalibraPTs ON PTs.NroPedTrb = CalibraPTs.NroPedTrb) " &
                                   "LEFT JOIN Calibra ON CalibraPTs.CodOrdClb = Calibra.CodOrdClb) " &
                                   "LEFT JOIN Funcionario AS FuncOT ON Calibra.CodFunCnr = FuncOT.CodFunCnr) " &
                                   "LEFT JOIN Funcionario AS FuncPT1 ON PTs.CodFunDes = FuncPT1.CodFunCnr) " &
                                   CondPedidos & CondLoginEntidade &
                                   "AND (PTs.FlgTipEnt = 'I' OR (PTs.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C')) " &
                                   CondNovosPT & "ORDER BY PTs.UltPedTrb"
                Using RsNovosPT As DataSet = Funcoes.BDSelect(CondPedFinal)
                    If RsNovosPT.Tables.Count <> 0 Then
                        Try
                            For Each DrPedido As DataRow In RsNovosPT.Tables(0).Rows
                                If Not DrPedido.IsNull("UltPedTrb") Then
                                    If (NovosPedidos.IndexOf(CInt(DrPedido("UltPedTrb"))) = -1) Then
                                        NovosPedidos.Add(CInt(DrPedido("UltPedTrb")))
                                        ' Builds the popup text as "CodFunCnr - NomFunCnr", a line
                                        ' break, "NroPedTrb - DscPedTrb", then ObsPedTrb on its
                                        ' own line when present. Empty or null name and
                                        ' description parts are left out along with their " - "
                                        ' separators.
                                        NotificarPT = (If(Not DrPedido.IsNull("CodFunCnr"), DrPedido("CodFunCnr"), "") & If(Not DrPedido.IsNull("NomFunCnr") AndAlso DrPedido("NomFunCnr") <> "", " - " & DrPedido("NomFunCnr"), ""))
                                        ' Remembers which NroPedTrb the current popup is about.
                                        NovoPedNotifier = CStr(DrPedido("NroPedTrb"))
                                        NotificarPT = (NotificarPT & Environment.NewLine & DrPedido("NroPedTrb") & If(Not DrPedido.IsNull("DscPedTrb") AndAlso DrPedido("DscPedTrb") <> "", " - " & DrPedido("DscPedTrb"), ""))
                                        If Not DrPedido.IsNull("ObsPedTrb") AndAlso DrPedido("ObsPedTrb") <> "" Then
                                            NotificarPT &= Environment.NewLine & DrPedido("ObsPedTrb")
                                        End If

                                        Principal.PedManutenção.TPedidosMan.Stop()
                                        PedNotifier.TitleText = Funcoes.LoadString("F1659")
                                        PedNotifier.ContentText = NotificarPT
                                        ' The image follows Principal.Produto. If none of the
                                        ' listed values match, the notifier keeps whatever image
                                        ' it already had.
                                        If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                            PedNotifier.Image = My.Resources.Aww32
                                        ElseIf Principal.Produto = "IWW" Or Principal.Produto = "IWWE" Then
                                            PedNotifier.Image = My.Resources.Iww32
                                        ElseIf Principal.Produto = "MWW" Or Principal.Produto = "MWWE" Then
                                            PedNotifier.Image = My.Resources.Mww032
                                        End If
                                        PedNotifier.Popup()
                                        ' Stops after the first unseen pedido. Later rows are not
                                        ' added to NovosPedidos, so they are announced one by one
                                        ' on later calls.
                                        Exit For
                                    End If
                                End If
                            Next
                        Catch
                        End Try
                    End If
                    RsNovosPT.Clear()
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Searches only when the box holds real text, shown in black. It then adds a parenthesised
    ''' group of OR conditions to both CondPedidos (SQL with join aliases) and CondImpPedidos
    ''' (report syntax with {Table.Field} and the report's table names), and reloads the list.
    ''' </summary>
    Public Sub ProcurarPedidos()
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            ' Nothing is appended unless VerificarCondPedidos(True) returns True.
            If VerificarCondPedidos(True) Then
                LBLimpar.Enabled = True
                CMListagemLimpar.Enabled = True
                CancelarPedidosMan()
                Dim DscEntidadePedidos As String = DscParam.DscCentroCusto(Idioma)
                ' The print and SQL conditions each get their own form of the search text, both
                ' passed through FixString.
                Dim ProcurarPorPrint As String = Funcoes.FixString(ProcurarPor.Text.ToSearchBoxPrint)
                Dim ProcurarPorSearch As String = Funcoes.FixString(ProcurarPor.Text.ToSearchBox)
                ' If DscParam returns exactly "Cencusto.DscCenCst", the value becomes empty and
                ' entity descriptions are matched on Cencusto.DscCenCst alone. Otherwise the
                ' "Cencusto.DscCenCst, " prefix is stripped, leaving another column to match
                ' first.
                DscEntidadePedidos = If(DscEntidadePedidos <> "Cencusto.DscCenCst", DscEntidadePedidos.Replace("Cencusto.DscCenCst, ", ""), "")
                ' Numeric text matches the pedido number exactly in five-digit form ("42" becomes
                ' '00042'). If CInt overflows, as with a very long run of digits, the Catch falls
                ' back to a LIKE match on the text.
                If IsNumeric(ProcurarPor.Text) Then
                    Try
                        ' Each branch opens the parenthesis that the Trim at the end closes, so
                        ' every following OR stays inside this search group.
                        CondPedidos &= "AND (PTs.NroPedTrb = '" & CInt(ProcurarPor.Text).ToString("00000") & "' "
                        CondImpPedidos &= "AND ({PTs.NroPedTrb} = '" & CInt(ProcurarPor.Text).ToString("00000") & "' "
                    Catch ex As Exception
                        CondPedidos &= "AND (PTs.NroPedTrb LIKE '" & ProcurarPorSearch & "' "
                        CondImpPedidos &= "AND ({PTs.NroPedTrb} LIKE '" & ProcurarPorPrint & "' "
                    End Try
                Else
                    CondPedidos &= "AND (PTs.NroPedTrb LIKE '" & ProcurarPorSearch & "' "
                    CondImpPedidos &= "AND ({PTs.NroPedTrb} LIKE '" & ProcurarPorPrint & "' "
                End If
                ' Each PedidosManReg field setting decides whether that field is matched by code,
                ' by description, or by both (Ambos).
                If PedidosManReg.Funcionario = PedidosManReg.Campo.Codigo Or PedidosManReg.Funcionario = PedidosManReg.Campo.Ambos Then
                    CondPedidos &= "OR PTs.CodFunCnr LIKE '" & ProcurarPorSearch & "' "
                    CondImpPedidos &= "OR {PTs.CodFunCnr} LIKE '" & ProcurarPorPrint & "' "
                End If
                If PedidosManReg.Funcionario = PedidosManReg.Campo.Descricao Or PedidosManReg.Funcionario = PedidosManReg.Campo.Ambos Then
                    CondPedidos &= "OR FuncPT.NomFunCnr LIKE '" & ProcurarPorSearch & "' "
                    CondImpPedidos &= "OR {Funcionario.NomFunCnr} LIKE '" & ProcurarPorPrint & "' "
                End If
                CondPedidos &= "OR PTs.DscPedTrb LIKE '" & ProcurarPorSearch & "' "
                CondImpPedidos &= "OR {PTs.DscPedTrb} LIKE '" & ProcurarPorPrint & "' "
                If PedidosManReg.Objecto = PedidosManReg.Campo.Codigo Or PedidosManReg.Objecto = PedidosManReg.Campo.Ambos Then
                    CondPedidos &= "OR PTs.CodObjeto LIKE '" & ProcurarPorSearch & "' "
                    CondImpPedidos &= "OR {PTs.CodObjeto} LIKE '" & ProcurarPorPrint & "' "
                End If
                If PedidosManReg.Objecto = PedidosManReg.Campo.Descricao Or PedidosManReg.Objecto = PedidosManReg.Campo.Ambos Then
                    CondPedidos &= "OR Objectos.DscObjeto LIKE '" & ProcurarPorSearch & "' "
                    CondImpPedidos &= "OR {Objectos.DscObjeto} LIKE '" & ProcurarPorPrint & "' "
                End If
                If PedidosManReg.Entidade = PedidosManReg.Campo.Codigo Or PedidosManReg.Entidade = PedidosManReg.Campo.Ambos Then
                    CondPedidos &= "OR PTs.CodCenCst LIKE '" & ProcurarPorSearch & "' OR PTs.CodCliNte LIKE '" & ProcurarPorSearch & "' "
                    CondImpPedidos &= "OR {PTs.CodCenCst} LIKE '" & ProcurarPorPrint & "' OR {PTs.CodCliNte} LIKE '" & ProcurarPorPrint & "' "
                End If
                If PedidosManReg.Entidade = PedidosManReg.Campo.Descricao Or PedidosManReg.Entidade = PedidosManReg.Campo.Ambos Then
                    ' With an extra description column, Cencusto.DscCenCst is matched only where
                    ' that column is null or empty; otherwise the extra column is matched. Client
                    ' names are matched in both cases.
                    CondPedidos &= "OR " & If(DscEntidadePedidos <> "", "((" & DscEntidadePedidos & " IS NULL OR " & DscEntidadePedidos & " = '') AND Cencusto.DscCenCst LIKE '" & ProcurarPorSearch & "') OR " & DscEntidadePedidos & " LIKE '" & ProcurarPorSearch & "' ", "Cencusto.DscCenCst LIKE '" & ProcurarPorSearch & "' ") &
                        "OR Cliente.NomFtsFcd LIKE '" & ProcurarPorSearch & "' "
                    CondImpPedidos &= "OR " & If(DscEntidadePedidos <> "", "((IsNull({" & DscEntidadePedidos & "}) OR {" & DscEntidadePedidos & "} = '') AND {Cencusto.DscCenCst} LIKE '" & ProcurarPorPrint & "') OR {" & DscEntidadePedidos & "} LIKE '" & ProcurarPorPrint & "' ", "{Cencusto.DscCenCst} LIKE '" & ProcurarPorPrint & "' ") &
                        "OR {Forneced.NomFtsFcd} LIKE '" & ProcurarPorPrint & "' "
                End If
                If PedidosManReg.Funcao = PedidosManReg.Campo.Codigo Or PedidosManReg.Funcao = PedidosManReg.Campo.Ambos Then
                    CondPedidos &= "OR PTs.CodEspCld LIKE '" & ProcurarPorSearch & "' OR PTs.CodForNcd LIKE '" & ProcurarPorSearch & "' "
                    CondImpPedidos &= "OR {PTs.CodEspCld} LIKE '" & ProcurarPorPrint & "' OR {PTs.CodForNcd} LIKE '" & ProcurarPorPrint & "' "
                End If
                If PedidosManReg.Funcao = PedidosManReg.Campo.Descricao Or PedidosManReg.Funcao = PedidosManReg.Campo.Ambos Then
                    CondPedidos &= "OR Especialidade.DscEspCld LIKE '" & ProcurarPorSearch & "' OR Forneced.NomFtsFcd LIKE '" & ProcurarPorSearch & "' "
                    ' The report condition uses the report's table names (Forneced_1,
                    ' Funcionario_1, Funcionario_3), which differ from the SQL aliases used in
                    ' CondPedidos.
                    CondImpPedidos &= "OR {Especialidade.DscEspCld} LIKE '" & ProcurarPorPrint & "' OR {Forneced_1.NomFtsFcd} LIKE '" & ProcurarPorPrint & "' "
                End If
                If PedidosManReg.Interventor = PedidosManReg.Campo.Codigo Or PedidosManReg.Interventor = PedidosManReg.Campo.Ambos Then
                    CondPedidos &= "OR PTs.CodFunDes LIKE '" & ProcurarPorSearch & "' "
                    CondImpPedidos &= "OR {PTs.CodFunDes} LIKE '" & ProcurarPorPrint & "' "
                End If
                If PedidosManReg.Interventor = PedidosManReg.Campo.Descricao Or PedidosManReg.Interventor = PedidosManReg.Campo.Ambos Then
                    CondPedidos &= "OR FuncPT1.NomFunCnr LIKE '" & ProcurarPorSearch & "' "
                    CondImpPedidos &= "OR {Funcionario_3.NomFunCnr} LIKE '" & ProcurarPorPrint & "' "
                End If
                If PedidosManReg.OT = PedidosManReg.Campo.Codigo Or PedidosManReg.OT = PedidosManReg.Campo.Ambos Then
                    CondPedidos &= "OR CalibraPTs.CodOrdClb LIKE '" & ProcurarPorSearch & "' "
                    CondImpPedidos &= "OR {CalibraPTs.CodOrdClb} LIKE '" & ProcurarPorPrint & "' "
                End If
                If PedidosManReg.OT = PedidosManReg.Campo.Descricao Or PedidosManReg.OT = PedidosManReg.Campo.Ambos Then
                    CondPedidos &= "OR Calibra.DscOrdClb LIKE '" & ProcurarPorSearch & "' "
                    CondImpPedidos &= "OR {Calibra.DscOrdClb} LIKE '" & ProcurarPorPrint & "' "
                End If
                If PedidosManReg.OTResponsavel = PedidosManReg.Campo.Codigo Or PedidosManReg.OTResponsavel = PedidosManReg.Campo.Ambos Then
                    CondPedidos &= "OR Calibra.CodFunCnr LIKE '" & ProcurarPorSearch & "' "
                    CondImpPedidos &= "OR {Calibra.CodFunCnr} LIKE '" & ProcurarPorPrint & "' "
                End If
                If PedidosManReg.OTResponsavel = PedidosManReg.Campo.Descricao Or PedidosManReg.OTResponsavel = PedidosManReg.Campo.Ambos Then
                    CondPedidos &= "OR FuncOT.NomFunCnr LIKE '" & ProcurarPorSearch & "' "
                    CondImpPedidos &= "OR {Funcionario_1.NomFunCnr} LIKE '" & ProcurarPorPrint & "' "
                End If
                ' Trim removes the trailing space from the last clause before the closing
                ' parenthesis is added, giving each condition a balanced group.
                CondPedidos = CondPedidos.Trim() + ") "
                CondImpPedidos = CondImpPedidos.Trim() + ") "
                ' CarregarPedidos runs the new condition, and the Limpar controls enabled above
                ' let the user reset the search.
                CarregarPedidos()
            End If
        End If
    End Sub

#End Region

End Class
