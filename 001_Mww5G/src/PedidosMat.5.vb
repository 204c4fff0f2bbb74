' Drives the request list form: searching, warehouse exit and stock actions, legend toggling, a
' polling timer, and rebuilding the list for the "Pedidos" or "Artigos" mode. Modulo picks which
' search and load routines run, so CarregarListView has to set up the columns, sorter and legend
' for the current mode before the list is filled. ProcurarPor shows placeholder text, and its
' ForeColor records the state: gray means placeholder and black means user input. TPedidos starts
' BWActualizarPedidos whenever the warehouse panel is visible. AbrirPedido halts both the timer
' and the worker while the request dialog is open, then restarts the timer.
Imports ObsaRen

Partial Public Class PedidosMat
    Inherits System.Windows.Forms.Form

#Region "PedidosMat"
    ''' <summary>
    ''' Searches only when the text is black, so the gray placeholder text is never used as a search
    ''' term.
    ''' </summary>
    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click
        If ProcurarPor.ForeColor = Color.Black Then
            If Modulo = "Pedidos" Then
                ProcurarPedidos()
            ElseIf Modulo = "Artigos" Then
                ProcurarPedidosArtigos()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the placeholder on entry so the user starts with an empty box.
    ''' </summary>
    Private Sub ProcurarPor_GotFocus(sender As Object, e As EventArgs) Handles ProcurarPor.GotFocus
        If ProcurarPor.ForeColor = Color.Gray Then
            ProcurarPor.ForeColor = Color.Black
            ProcurarPor.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Pressing Enter in either the search text or the field selector runs the same search as the
    ''' Procurar button.
    ''' </summary>
    Private Sub ProcurarPor_KeyDown(sender As Object, e As KeyEventArgs) Handles ProcurarPor.KeyDown, ProcurarEm.KeyDown
        If e.KeyCode = Keys.Enter Then
            If ProcurarPor.ForeColor = Color.Black Then
                If Modulo = "Pedidos" Then
                    ProcurarPedidos()
                ElseIf Modulo = "Artigos" Then
                    ProcurarPedidosArtigos()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts the placeholder back when the box is left empty; the gray colour set here is what the
    ''' search handlers test.
    ''' </summary>
    Private Sub ProcurarPor_LostFocus(sender As Object, e As EventArgs) Handles ProcurarPor.LostFocus
        If ProcurarPor.Text = "" Then
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funções.LoadString("F0363")
        End If
    End Sub

    ''' <summary>
    ''' Both permission codes must pass, and the second is checked only after the first succeeds.
    ''' </summary>
    Private Sub SaidaArmazem_Click(sender As Object, e As EventArgs) Handles SaidaArmazemMenuItem.Click, SaidaArmazem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                SaidasArmazem()
            End If
        End If
    End Sub

    Private Sub StockArmazem_Click(sender As Object, e As EventArgs) Handles StockArmazemMenuItem.Click, StockArmazem.Click
        StockArmazens()
    End Sub

    ''' <summary>
    ''' The interval is reset on every tick, so after the first tick the timer fires every 20000 ms
    ''' (20 s) whatever its initial interval was.
    ''' </summary>
    Private Sub TPedidos_Tick(sender As Object, e As EventArgs) Handles TPedidos.Tick
        TPedidos.Interval = 20000
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        If Propriedades.PedidosMatAlerta Then
            NotificarNovosPedidos()
        End If

        ' The refresh starts only when the worker is idle, so a slow refresh never overlaps the
        ' next tick.
        If Principal.PedArmazem.Visible = True Then
            If BWActualizarPedidos.IsBusy = False Then
                BWActualizarPedidos.RunWorkerAsync()
            End If
        End If
    End Sub

    Private Sub Ver_Click(sender As Object, e As EventArgs) Handles Ver.Click
        Ver.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Toolbar button and menu item share one toggle driven by VerLegenda.Checked; collapsing
    ''' Panel2 hides the legend, and the choice is stored in Propriedades.
    ''' </summary>
    Private Sub VerLegenda_Click(sender As Object, e As EventArgs) Handles VerLegenda.Click, VerLegendaMenuItem.Click
        If VerLegenda.Checked Then
            VerLegenda.Checked = False
            VerLegendaMenuItem.Checked = False
            SC1.Panel2Collapsed = True
            Propriedades.PedidosMatLegenda = False
        Else
            VerLegenda.Checked = True
            VerLegendaMenuItem.Checked = True
            SC1.Panel2Collapsed = False
            Propriedades.PedidosMatLegenda = True
        End If
    End Sub

    ''' <summary>
    ''' With nothing selected, only a message is shown; focus still returns to the list in both
    ''' branches.
    ''' </summary>
    Public Sub AbrirPedido()
        If LVPedidos.SelectedItems.Count = 0 Then
            MsgBox(Funções.LoadString("F3186"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        Else
            ' Stops the background refresh and the timer before the modal dialog opens, so no
            ' refresh runs while the dialog is open.
            CancelarPedidosMat()
            TPedidos.Stop()
            AbrirPedidoNovo()

            Dim f As New RegPedidoMat
            If Modulo = "Pedidos" Then
                ' The Tag tells RegPedidoMat which mode to open the request in.
                f.Tag = "AbrirPedido"
            ElseIf Modulo = "Artigos" Then
                f.Tag = "AbrirPedidoArtigo"
            End If
            f.ShowDialog()
            f.Dispose()
            TPedidos.Start()
        End If
        LVPedidos.Select()
        LVPedidos.Focus()
    End Sub

    ''' <summary>
    ''' Marks the selected requests as no longer new, shows them in a regular font, and updates the
    ''' status label with the number still flagged new.
    ''' </summary>
    Public Sub AbrirPedidoNovo()
        Dim strCondTipEnt As String = String.Empty
        Dim CountPedidos As Integer = 0
        Dim strCriterio As String = String.Empty

        Dim Parametros(0) As Functions.Param

        ' Returns at once with no selection, which also avoids building an empty IN list.
        If LVPedidos.SelectedItems.Count = 0 Then Return

        For Each lvi As ListViewItem In LVPedidos.SelectedItems
            ' Builds a quoted list, e.g. selected items "12" and "15" give '12', '15'.
            strCriterio += If(strCriterio <> "", ", '", "'") & Funções.FixString(lvi.Text) & "'"
        Next

        Parametros(0).Campo = "FlgNovoPt"
        Parametros(0).Tipo = DbType.Boolean
        Parametros(0).Valor = False

        ' If the update fails, fonts and the new-request count are left as they were.
        If Funções.BDActualizar("Req_Saida", Parametros, "NroReqInt IN (" & strCriterio & ")") = False Then Return

        For Each lvi As ListViewItem In LVPedidos.SelectedItems
            lvi.Font = New Font(LVPedidos.Font.Name, LVPedidos.Font.Size, FontStyle.Regular)
        Next

        ' The boolean literal depends on the engine; for any other MotorBD value the filter stays
        ' empty and every matching request is counted.
        If Propriedades.MotorBD = "JET" Then
            strCondTipEnt = "AND Req_Saida.FlgNovoPt = True"
        ElseIf Propriedades.MotorBD = "SQL" Then
            strCondTipEnt = "AND Req_Saida.FlgNovoPt = 1"
        End If

        ' Reuses strCriterio for the count query; the literal after the conditions begins with
        ' AND, so CondPedidos and CondLoginEntidade must already open the WHERE clause. DISTINCT
        ' is needed because the join to It_Req_Saida can repeat a request once per line.
        strCriterio = "SELECT DISTINCT(Req_Saida.NroReqInt) FROM ((((((Req_Saida LEFT JOIN Funcionario ON Req_Saida.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN It_Req_Saida ON Req_Saida.UltReqInt = It_Req_Saida.UltReqInt) LEFT JOIN Calibra ON Req_Saida.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Req_Saida.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Req_Saida.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Req_Saida.CodCliNte = Forneced.CodForNcd) " &
                             CondPedidos &
                             CondLoginEntidade &
                             "AND ((Req_Saida.FlgTipEnt = 'I') OR (Req_Saida.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C')) " &
                             strCondTipEnt

        Using ds As DataSet = Funções.BDSelect(strCriterio)
            If ds.Tables.Count <> 0 Then
                ' Each row holds one distinct request number, so the row count is the number of
                ' new requests.
                CountPedidos = ds.Tables(0).Rows.Count
            End If
            ds.Clear()
        End Using

        ' A zero count clears the label instead of showing "0".
        SLNovosPedidos.Text = If(CountPedidos <> 0, CountPedidos & " " & Funções.LoadString("F3217"), "")
    End Sub

    ''' <summary>
    ''' Requests cancellation, then pumps messages until the worker reports it is no longer busy.
    ''' DoEvents lets the worker's completion, which is marshalled back to this thread, be
    ''' processed; without it the loop could wait forever.
    ''' </summary>
    Public Sub CancelarPedidosMat()
        If BWActualizarPedidos.IsBusy Then
            BWActualizarPedidos.CancelAsync()
            Do While BWActualizarPedidos.IsBusy
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()
            Loop
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Adds each non-null NroReqInt returned by the query to NovosPedidos. The IndexOf check keeps
    ''' the list free of duplicates, and an empty result leaves it unchanged.
    ''' </summary>
    Public Sub CarregarListaPedidos(ByVal Command As String)
        Using ds As DataSet = Funções.BDSelect(Command)
            If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                ' If an error occurs partway through, numbers added before it stay in the list.
                Try
                    For Each dr As DataRow In ds.Tables(0).Rows
                        If dr.IsNull("NroReqInt") = False AndAlso NovosPedidos.IndexOf(CStr(dr.Item("NroReqInt"))) = -1 Then
                            NovosPedidos.Add(CStr(dr.Item("NroReqInt")))
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
            ds.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Shows the filters, search fields, columns and legend for the current Modulo, then loads the
    ''' matching requests.
    ''' </summary>
    Public Sub CarregarListView()
        If Modulo = "Pedidos" Then
            Ped.Text = Funções.LoadString("F2164")
            PedidosMenuItem.Text = Funções.LoadString("F2164")

            PedPendentes.Visible = True
            PedPendentesMenuItem.Visible = True

            PedAprovados.Visible = True
            PedAprovadosMenuItem.Visible = True

            PedRejeitados.Visible = True
            PedRejeitadosMenuItem.Visible = True

            PedAtendimento.Visible = True
            PedAtendimentoMenuItem.Visible = True

            PedAtendidos.Visible = True
            PedAtendidosMenuItem.Visible = True

            PedConcluidos.Visible = True
            PedConcluidosMenuItem.Visible = True

            PedArtPorReceber.Visible = False
            PedArtPorReceberMenuItem.Visible = False

            PedArtAtendimento.Visible = False
            PedArtAtendimentoMenuItem.Visible = False

            PedArtParcial.Visible = False
            PedArtParcialMenuItem.Visible = False

            PedArtTotal.Visible = False
            PedArtTotalMenuItem.Visible = False

            With ProcurarEm
                .Items.Clear()
                .Items.Add(Funções.LoadString("F3182")) '0 - Nr.Requisição
                .Items.Add(Funções.LoadString("F0122")) '1 - Nr.Pedido
                .Items.Add(Funções.LoadString("F1663")) '2 - Nome do Cliente
                .Items.Add(Funções.LoadString("F0105")) '3 - Referência do Pedido
                ' Defaults the search to the client name field (index 2).
                .SelectedIndex = 2
            End With

            With LVPedidos
                .Clear()
                .View = View.Details
                .SmallImageList = ImageList
                .Columns.Add(Funções.LoadString("F3182"), 80, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0122"), 80, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F1663"), 215, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0105"), 220, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F3183"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0095"), 100, HorizontalAlignment.Left)
                ' Sorts by the column and direction CSPedidos already holds and shows the matching
                ' sort icon; in this mode only one request can be selected.
                .ListViewItemSorter = CSPedidos
                .Sort()
                .SetSortIcon(CSPedidos.SortColumn, CSPedidos.Order)
                .MultiSelect = False
            End With

            ' The same legend picture boxes are reused in both modes with different images and
            ' captions.
            PBAprovado.Image = My.Resources.OTVerde
            PBAtendimento.Image = My.Resources.OTEmCurso
            PBConcluido.Image = My.Resources.OTTerminada
            PBRejeitado.Visible = True
            LBRejeitado.Visible = True
            PBAtendido.Visible = True
            LBAtendido.Visible = True

            LBPendente.Text = Funções.LoadString("F1668")
            LBAprovado.Text = Funções.LoadString("F1669")
            LBRejeitado.Text = Funções.LoadString("F1670")
            LBAtendimento.Text = Funções.LoadString("F1671")
            LBAtendido.Text = Funções.LoadString("F1672")
            LBConcluido.Text = Funções.LoadString("F1673")

            ' Unless loading is "Conjunto", requests are loaded only when
            ' VerificarCondPedidos(True) succeeds.
            If CarregamentoPedidos <> "Conjunto" Then
                If VerificarCondPedidos(True) Then CarregarPedidos()
            Else
                CarregarPedidos()
            End If

        ElseIf Modulo = "Artigos" Then
            Ped.Text = Funções.LoadString("F0431") 'Pedidos de Fabrico
            PedidosMenuItem.Text = Funções.LoadString("F0431") 'Pedidos de Fabrico

            PedPendentes.Visible = False
            PedPendentesMenuItem.Visible = False

            PedAprovados.Visible = False
            PedAprovadosMenuItem.Visible = False

            PedRejeitados.Visible = False
            PedRejeitadosMenuItem.Visible = False

            PedAtendimento.Visible = False
            PedAtendimentoMenuItem.Visible = False

            PedAtendidos.Visible = False
            PedAtendidosMenuItem.Visible = False

            PedConcluidos.Visible = False
            PedConcluidosMenuItem.Visible = False

            PedArtPorReceber.Visible = True
            PedArtPorReceberMenuItem.Visible = True

            PedArtAtendimento.Visible = True
            PedArtAtendimentoMenuItem.Visible = True

            PedArtParcial.Visible = True
            PedArtParcialMenuItem.Visible = True

            PedArtTotal.Visible = True
            PedArtTotalMenuItem.Visible = True

            With ProcurarEm
                .Items.Clear()
                .Items.Add(Funções.LoadString("F3182")) '0 - Nr.Requisição
                .Items.Add(Funções.LoadString("F0045")) '1 - Nr.Ordem de Fabrico
                .Items.Add(Funções.LoadString("F0049")) '2 - Designação
                ' Defaults the search to the manufacturing order number (index 1).
                .SelectedIndex = 1
            End With

            With LVPedidos
                .Clear()
                .View = View.Details
                .SmallImageList = ImageList
                .Columns.Add(Funções.LoadString("F3182"), 80, HorizontalAlignment.Left)
                '0 - Nr.Requisição
                .Columns.Add(Funções.LoadString("F3183"), 120, HorizontalAlignment.Left)
                '1 - Requerente
                .Columns.Add(Funções.LoadString("F0102"), 55, HorizontalAlignment.Left)
                '2 - Unidades Pedidas
                .Columns.Add(Funções.LoadString("F0045"), 110, HorizontalAlignment.Left)
                '3 - Nr.Ordem de Fabrico
                .Columns.Add(Funções.LoadString("F3607"), 70, HorizontalAlignment.Right)
                '4 - Prog. de Entrega
                .Columns.Add(Funções.LoadString("F2725"), 70, HorizontalAlignment.Right)
                '5 - Data de Inicio
                .Columns.Add(Funções.LoadString("F2726"), 70, HorizontalAlignment.Right)
                '6 - Dat. de Concl.
                .Columns.Add(Funções.LoadString("F0166"), 35, HorizontalAlignment.Left)
                '7 - Unidade
                .Columns.Add(Funções.LoadString("F0928"), 120, HorizontalAlignment.Left)
                '8 - Ent. Arm. Forn.
                .Columns.Add(Funções.LoadString("F0049"), 85, HorizontalAlignment.Left)
                '9 - Designação
                .ListViewItemSorter = CSPedidosArtigos
                .Sort()
                .SetSortIcon(CSPedidosArtigos.SortColumn, CSPedidosArtigos.Order)
                ' Multiple selection lets AbrirPedidoNovo clear the new flag on several requests
                ' at once in this mode.
                .MultiSelect = True
            End With

            ' Rejected and served entries are hidden here, leaving four legend states for this
            ' mode.
            PBAprovado.Image = My.Resources.OTEmCurso
            PBAtendimento.Image = My.Resources.OTAmarela
            PBConcluido.Image = My.Resources.OTVerde
            PBRejeitado.Visible = False
            LBRejeitado.Visible = False
            PBAtendido.Visible = False
            LBAtendido.Visible = False

            LBPendente.Text = Funções.LoadString("F3202") 'Pré-Atendimento
            LBAprovado.Text = Funções.LoadString("F1671") 'Em Atendimento
            LBAtendimento.Text = Funções.LoadString("F3203") 'Parcialmente Entregue
            LBConcluido.Text = Funções.LoadString("F3204") 'Entrega Total

            ' Uses the same loading gate as the Pedidos branch, applied to the articles loader.
            If CarregamentoPedidos <> "Conjunto" Then
                If VerificarCondPedidos(True) Then CarregarPedidosArtigos()
            Else
                CarregarPedidosArtigos()
            End If
        End If
    End Sub
#End Region

End Class
