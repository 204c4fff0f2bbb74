' Lists material requests on a form and lets the user search them, reset the filters, get told
' about newly flagged requests, and turn selected request lines into a purchase request. Several
' values are shared across calls. CondPedidos is the SQL condition text and must already start the
' WHERE clause. CondImpPedidos is the matching report selection formula, and FiltroPedidos is a
' readable description of the active filter. NovosPedidos holds the request numbers already
' announced, and CarregarNovosPedidos picks how notification works. IncluirPedidoCompra stops the
' TPedidos timer while its dialogs are open. ProcurarPedidos relies on VerificarCondPedidos(True)
' to rebuild the base conditions before it appends its own.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Runtime.InteropServices
Imports CrystalDecisions.Shared
Imports System.ComponentModel
Imports WindowsControl
Imports ObsaRen


Partial Public Class PedidosMat
    Inherits System.Windows.Forms.Form

#Region "Variáveis Locais do Form PedidosMat"

    'P.7.0.0

    'P.7.0.0
    'P.7.0.0

#End Region

    ''' <summary>
    ''' Builds a purchase request from the material-request lines selected in LVPedidos, using
    ''' quantities entered in SelArtQuantidade. It inserts one ReqCompra header and one ItReqCompra
    ''' row per line with a nonzero quantity. It then opens RegPedidoCmpNovo on the new request and
    ''' refreshes the reception state of every source request that supplied a line.
    ''' </summary>
    Public Sub IncluirPedidoCompra()
        ' Stays -1 unless at least one nonzero quantity is entered, in which case
        ' CalcularCódigoReqCmp supplies the real code.
        Dim CodReqCmp As Integer = -1
        ' Distinct internal request codes (UltReqInt) whose lines were inserted into ItReqCompra;
        ' only these get their state refreshed at the end.
        Dim RequisiçõesAbatimento As New List(Of Integer)
        Dim CodTipoMovimento As String = String.Empty
        Dim RegPedidoCmpNovo As New RegPedidoCmpNovo
        Dim SelArtQuantidade As New SelArtQuantidade
        ' Item number of the next ItReqCompra row. It advances only after a successful insert, so
        ' numbering has no gaps. Example: three quantities where the second line's insert fails
        ' give items 1 and 2.
        Dim ProxItmReqCmp As Integer = 1
        ' Parametros has 16 slots for a line and Parametros2 has 8 for the header. Parametros is
        ' reused for every line, and all 16 slots are overwritten each time before the insert.
        Dim Parametros(15) As Functions.Param
        Dim Parametros2(7) As Functions.Param
        Dim BindBtnVoltar As Boolean = False

        ' With nothing selected only a message is shown; the timer is not touched and no dialog
        ' opens.
        If LVPedidos.SelectedItems.Count = 0 Then
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        Else

            ' TPedidos stays stopped while the dialogs are open and is restarted after them,
            ' whether the user confirms or cancels.
            CancelarPedidosMat()
            TPedidos.Stop()

            SelArtQuantidade.Armazem = CodArmazem

            ' Only rows with a numeric Tag (request code), a numeric item in the third column and
            ' an article code in the fourth column's Tag are offered; other selected rows are
            ' silently left out.
            For Each lvi As ListViewItem In LVPedidos.SelectedItems
                If IsNumeric(lvi.Tag) AndAlso IsNumeric(lvi.SubItems(2).Text) AndAlso Not String.IsNullOrEmpty(CStr(lvi.SubItems(3).Tag)) Then
                    SelArtQuantidade.Artigos.Add(New SelArtQuantidade.Artigo With {.CodIntPedido = CInt(lvi.Tag), .Item = CInt(lvi.SubItems(2).Text), .CodArtigo = CStr(lvi.SubItems(3).Tag)})
                End If
            Next

            ' Cancelling the quantity dialog skips straight to restarting the timer.
            If SelArtQuantidade.ShowDialog = Windows.Forms.DialogResult.OK Then

                'verificar se há artigos com quantidade, senão não abre o Registo de Pedido de Compra
                For Each item As ListViewItem In SelArtQuantidade.LVArtigos.Items
                    ' The fifth column of the dialog list holds the quantity. Any numeric nonzero
                    ' value, negative included, is enough to go on; otherwise no header is created
                    ' at all.
                    If IsNumeric(item.SubItems(4).Text) AndAlso CDbl(item.SubItems(4).Text) <> 0 Then
                        BindBtnVoltar = True
                        Exit For
                    End If
                Next

                If BindBtnVoltar Then

                    ' One code serves as the numeric key and, zero-padded to seven digits, as the
                    ' visible number: 42 gives "0000042".
                    CodReqCmp = Funções.CalcularCódigoReqCmp()

                    'início - cabeçalho==========================================================================================================================================================
                    Parametros2(0).Campo = "UltReqCmp"
                    Parametros2(0).Tipo = DbType.Double
                    Parametros2(0).Valor = CodReqCmp
                    Parametros2(1).Campo = "NroReqCmp"
                    Parametros2(1).Tipo = DbType.String
                    Parametros2(1).Valor = CodReqCmp.ToString("0000000")
                    Parametros2(2).Campo = "DscPedTrb"
                    Parametros2(2).Tipo = DbType.String
                    ' Title is a loaded text followed by the padded number, e.g. "<text> 0000042".
                    Parametros2(2).Valor = Funções.LoadString("F3921") & " " & CodReqCmp.ToString("0000000")
                    Parametros2(3).Campo = "DatPedTrb"
                    Parametros2(3).Tipo = DbType.DateTime
                    Parametros2(3).Valor = Now
                    Parametros2(4).Campo = "StaPedTrb"
                    Parametros2(4).Tipo = DbType.String
                    ' The header starts with status "P" and FlgNovoPt set to False, with the
                    ' request and need dates both set to the current time.
                    Parametros2(4).Valor = "P"
                    Parametros2(5).Campo = "CodFunCnr"
                    Parametros2(5).Tipo = DbType.String
                    Parametros2(5).Valor = Principal.Utilizador.CodFuncionario
                    Parametros2(6).Campo = "DatNcsPed"
                    Parametros2(6).Tipo = DbType.DateTime
                    Parametros2(6).Valor = Now
                    Parametros2(7).Campo = "FlgNovoPt"
                    Parametros2(7).Tipo = DbType.Boolean
                    Parametros2(7).Valor = False

                    ' Lines, the registration dialog and the state refresh all depend on the
                    ' header insert returning True; if it fails, nothing else is written.
                    If Funções.BDInserir("ReqCompra", Parametros2) Then
                        'obter a linha de artigo para registar o codigo de conta_
                        CodTipoMovimento = Propriedades.RubEntradas
                        'registar o rodapé============================================================================================================================================================
                        For Each Item As ListViewItem In SelArtQuantidade.LVArtigos.Items
                            ' In each dialog row, Text is the request code, the second column the
                            ' line number, the fifth the quantity and Tag the article code. Rows
                            ' with zero or non-numeric values are skipped.
                            If IsNumeric(Item.Text) AndAlso IsNumeric(Item.SubItems(1).Text) AndAlso IsNumeric(Item.SubItems(4).Text) AndAlso CDbl(Item.SubItems(4).Text) <> 0 Then
                                ' Reads the source request header fields and the line priority for
                                ' one request line; both keys go through CInt before being placed
                                ' in the SQL text.
                                Dim Sql As String = "SELECT Req_Saida.CodOrdClb, Req_Saida.CodObjeto, Req_Saida.CodSistem, Req_Saida.FlgTipEnt, Req_Saida.CodCenCst, Req_Saida.CodCliNte, Req_Saida.CodConta_, It_Req_Saida.PriPedTrb " &
                                                    "FROM (It_Req_Saida LEFT JOIN Req_Saida ON It_Req_Saida.UltReqInt = Req_Saida.UltReqInt) " &
                                                    "WHERE It_Req_Saida.UltReqInt = " & CInt(Item.Text) & " AND It_Req_Saida.UltReqArt = " & CInt(Item.SubItems(1).Text)
                                Using Ds As DataSet = Funções.BDSelect(Sql)
                                    ' If the source line is not found, it is skipped without an
                                    ' insert and the item number does not advance.
                                    If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then
                                        Try

                                            ' All fields copied from the source header fall back
                                            ' to an empty string when null.
                                            With Ds.Tables(0).Rows(0)

                                                Parametros(0).Campo = "UltReqCmp"
                                                Parametros(0).Tipo = DbType.Double
                                                Parametros(0).Valor = CodReqCmp
                                                Parametros(1).Campo = "CodTipReg"
                                                Parametros(1).Tipo = DbType.String
                                                Parametros(1).Valor = "M"
                                                Parametros(2).Campo = "UltReqInt"
                                                Parametros(2).Tipo = DbType.Double
                                                Parametros(2).Valor = CInt(Item.Text)
                                                Parametros(3).Campo = "ItmEncArt"
                                                Parametros(3).Tipo = DbType.Double
                                                Parametros(3).Valor = ProxItmReqCmp
                                                Parametros(4).Campo = "CodArtigo"
                                                Parametros(4).Tipo = DbType.String
                                                Parametros(4).Valor = Item.Tag
                                                Parametros(5).Campo = "QtdArtEnc"
                                                Parametros(5).Tipo = DbType.Double
                                                Parametros(5).Valor = CDbl(Item.SubItems(4).Text)
                                                Parametros(6).Campo = "FlgArmaze"
                                                Parametros(6).Tipo = DbType.Boolean
                                                Parametros(6).Valor = True
                                                Parametros(7).Campo = "CodArmaze"
                                                Parametros(7).Tipo = DbType.String
                                                ' Every line is marked as stock-bound for the form's
                                                ' current warehouse.
                                                Parametros(7).Valor = CodArmazem

                                                Parametros(8).Campo = "CodOrdClb"
                                                Parametros(8).Tipo = DbType.String
                                                Parametros(8).Valor = If(.IsNull("CodOrdClb"), "", .Item("CodOrdClb"))
                                                Parametros(9).Campo = "CodObjeto"
                                                Parametros(9).Tipo = DbType.String
                                                Parametros(9).Valor = If(.IsNull("CodObjeto"), "", .Item("CodObjeto"))
                                                Parametros(10).Campo = "CodSistem"
                                                Parametros(10).Tipo = DbType.String
                                                Parametros(10).Valor = If(.IsNull("CodSistem"), "", .Item("CodSistem"))
                                                Parametros(11).Campo = "FlgTipEnt"
                                                Parametros(11).Tipo = DbType.String
                                                Parametros(11).Valor = If(.IsNull("FlgTipEnt"), "", .Item("FlgTipEnt"))
                                                Parametros(12).Campo = "CodCenCst"
                                                Parametros(12).Tipo = DbType.String
                                                Parametros(12).Valor = If(.IsNull("CodCenCst"), "", .Item("CodCenCst"))
                                                Parametros(13).Campo = "CodCliNte"
                                                Parametros(13).Tipo = DbType.String
                                                Parametros(13).Valor = If(.IsNull("CodCliNte"), "", .Item("CodCliNte"))
                                                Parametros(14).Campo = "CodConta_"
                                                Parametros(14).Tipo = DbType.String
                                                ' The movement rubric wins over the source account
                                                ' whenever it is set.
                                                If CodTipoMovimento <> "" Then
                                                    Parametros(14).Valor = CodTipoMovimento
                                                Else
                                                    Parametros(14).Valor = If(.IsNull("CodConta_"), "", .Item("CodConta_"))
                                                End If
                                                Parametros(15).Campo = "PriPedTrb"
                                                Parametros(15).Tipo = DbType.Double
                                                ' A null source priority becomes 2.
                                                Parametros(15).Valor = If(.IsNull("PriPedTrb"), 2, .Item("PriPedTrb"))

                                            End With

                                            ' On success, the source request is recorded once,
                                            ' because the IndexOf check drops duplicates. An
                                            ' exception while filling or inserting shows a
                                            ' critical message, and the loop carries on with the
                                            ' next row.
                                            If Funções.BDInserir("ItReqCompra", Parametros) Then
                                                If RequisiçõesAbatimento.IndexOf(CInt(Item.Text)) = -1 Then
                                                    RequisiçõesAbatimento.Add(CInt(Item.Text))
                                                End If
                                                ProxItmReqCmp += 1
                                            End If
                                        Catch ex As Exception
                                            MsgBox(ex.Message, MsgBoxStyle.Critical, Funções.LoadString("F0020"))
                                        End Try
                                    End If
                                    ' The dataset is emptied before disposal, and the same
                                    ' clear-before-dispose pattern is used for the other queries
                                    ' below.
                                    Ds.Clear()
                                End Using
                            End If
                        Next
                        ' The Tag tells RegPedidoCmpNovo which caller opened it; AbrirPedidoNovo
                        ' runs only when that dialog returns OK.
                        RegPedidoCmpNovo.CodIntPedido = CodReqCmp
                        RegPedidoCmpNovo.Tag = "IncluirPedidoPedidosMat"
                        If RegPedidoCmpNovo.ShowDialog = Windows.Forms.DialogResult.OK Then
                            AbrirPedidoNovo()
                        End If

                        'P.7.0.4 Alteração dos estados dos pedidos abatidos 
                        For Each Pedido As Integer In RequisiçõesAbatimento
                            ' Runs whatever RegPedidoCmpNovo returned, because the lines are
                            ' already stored; each source request is updated once with True.
                            Materiais.ActualizarRecepcaoPedidoMat(Pedido, True)
                        Next

                        RequisiçõesAbatimento.Clear()

                    End If
                End If 'BindBtnVoltar
            End If
            ' Reached on every path past the selection check, so the timer stopped above always
            ' resumes.
            TPedidos.Start()

        End If

        ' Focus goes back to the request list in every case, including the empty-selection message
        ' path.
        LVPedidos.Select()
        LVPedidos.Focus()

    End Sub

    ''' <summary>
    ''' Restores the default search state and the default status filters. Each toolbar checkbox and
    ''' its menu twin are set together. The same defaults are then mirrored on FConjuntoPedidosMat
    ''' after its own LimparFiltro.
    ''' </summary>
    Public Sub LimparFiltro()
        ' The product code from Principal is copied into both Funções and Propriedades.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' The search box gets a loaded placeholder text, and grey text marks it as such.
        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray

        ' Filtro False and the disabled clear controls mark that no search filter is active;
        ' ProcurarPedidos sets all three back.
        Filtro = False
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False

        ' Request defaults: pending, approved and in-attendance are shown; rejected, attended and
        ' concluded are hidden.
        PedPendentes.Checked = True
        PedPendentesMenuItem.Checked = True

        PedAprovados.Checked = True
        PedAprovadosMenuItem.Checked = True

        PedRejeitados.Checked = False
        PedRejeitadosMenuItem.Checked = False

        PedAtendimento.Checked = True
        PedAtendimentoMenuItem.Checked = True

        PedAtendidos.Checked = False
        PedAtendidosMenuItem.Checked = False

        PedConcluidos.Checked = False
        PedConcluidosMenuItem.Checked = False

        'Materias
        PedArtPorReceber.Checked = True
        ' Article defaults: to-receive, in-attendance and partial are shown; total is hidden.
        PedArtPorReceberMenuItem.Checked = True
        PedArtAtendimento.Checked = True
        PedArtAtendimentoMenuItem.Checked = True
        PedArtParcial.Checked = True
        PedArtParcialMenuItem.Checked = True
        PedArtTotal.Checked = False
        PedArtTotalMenuItem.Checked = False

        ' Only the pending, approved and three article checks are set on the filter form after its
        ' LimparFiltro; anything else there keeps what that call left.
        With FConjuntoPedidosMat
            .LimparFiltro()
            .CBPendente.Checked = True
            .CBAprovado.Checked = True

            'Materiais
            .CBArtPorReceber.Checked = True
            .CBArtAtendimento.Checked = True
            .CBArtParcial.Checked = True

        End With

    End Sub


    ''' <summary>
    ''' Works in one of two modes, chosen by CarregarNovosPedidos. In the one-shot list mode it
    ''' reloads every request still flagged FlgNovoPt and pops up a count. Otherwise it announces at
    ''' most one not-yet-announced flagged request per call.
    ''' </summary>
    Public Sub NotificarNovosPedidos()
        Dim SqlPedidos As String = String.Empty

        Dim TextoNovosPedidos As String = String.Empty

        ' The flag is reset at once, so the list mode runs once per request for it, and
        ' NovosPedidos starts empty.
        If CarregarNovosPedidos Then

            '   Carrega a lista de pedidos
            CarregarNovosPedidos = False
            NovosPedidos.Clear()

            If CondPedidos <> "" Then

                ' The true literal depends on the engine: True for JET and 1 for SQL. Any other
                ' engine leaves the fragment empty, so the flag condition is dropped.
                If Propriedades.MotorBD = "JET" Then
                    SqlPedidos = "AND Req_Saida.FlgNovoPt = True"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    SqlPedidos = "AND Req_Saida.FlgNovoPt = 1"
                End If

                ' CondPedidos must begin the WHERE clause, since the query has none of its own.
                ' The fixed condition keeps internal requests ('I') and external ones ('E') whose
                ' entity is of type 'C'. SqlPedidos first holds the flag fragment and is then
                ' replaced by the full query.
                SqlPedidos = "SELECT DISTINCT(Req_Saida.NroReqInt) " &
                             "FROM ((((((Req_Saida LEFT JOIN Funcionario ON Req_Saida.CodFunCnr = Funcionario.CodFunCnr) " &
                             "LEFT JOIN Calibra ON Req_Saida.CodOrdClb = Calibra.CodOrdClb) " &
                             "LEFT JOIN Objectos ON Req_Saida.CodObjeto = Objectos.CodObjeto) " &
                             "LEFT JOIN Cencusto ON Req_Saida.CodCenCst = Cencusto.CodCenCst) " &
                             "LEFT JOIN Forneced ON Req_Saida.CodCliNte = Forneced.CodForNcd) " &
                             "LEFT JOIN It_Req_Saida ON Req_Saida.UltReqInt = It_Req_Saida.UltReqInt) " &
                             CondPedidos & CondLoginEntidade &
                             "AND ((Req_Saida.FlgTipEnt = 'I') OR (Req_Saida.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C')) " &
                             SqlPedidos
                ' The count tested next is whatever NovosPedidos holds after CarregarListaPedidos
                ' runs.
                CarregarListaPedidos(SqlPedidos)
            End If

            ' NovoPedNotifier is cleared because this popup covers a count, not one request. The
            ' PedArmazem timer on Principal is stopped before showing it.
            If NovosPedidos.Count <> 0 Then
                NovoPedNotifier = ""
                TextoNovosPedidos = Funções.LoadString("F1710") & " " & NovosPedidos.Count & " " & Funções.LoadString("F3217")
                Principal.PedArmazem.TPedidos.Stop()

                With PedNotifier
                    .TitleText = Funções.LoadString("F2164")
                    .ContentText = TextoNovosPedidos
                    .Image = My.Resources.Resources.PedMat32
                    .Popup()
                End With
            End If

        Else
            ' On the first call, VerificarCondPedidos(False) builds CondPedidos before it is
            ' tested.
            If PrimeiraVez Then
                VerificarCondPedidos(False)
            End If

            If CondPedidos <> "" Then

                If Propriedades.MotorBD = "JET" Then
                    SqlPedidos = "AND Req_Saida.FlgNovoPt = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    SqlPedidos = "AND Req_Saida.FlgNovoPt = 1 "
                End If

                'condições do sql dos pedidos (incluir os campos do funcionario, tbem os padrões sao LEFT JOIN entre as tabelas para carregar mesmo que nada exista...)
                SqlPedidos = "SELECT DISTINCT(Req_Saida.NroReqInt), Req_Saida.CodFunCnr, Funcionario.NomFunCnr, Req_Saida.DscPedTrb " &
                             "FROM ((((((Req_Saida LEFT JOIN Funcionario ON Req_Saida.CodFunCnr = Funcionario.CodFunCnr) " &
                             "LEFT JOIN Calibra ON Req_Saida.CodOrdClb = Calibra.CodOrdClb) " &
                             "LEFT JOIN Objectos ON Req_Saida.CodObjeto = Objectos.CodObjeto) " &
                             "LEFT JOIN Cencusto ON Req_Saida.CodCenCst = Cencusto.CodCenCst) " &
                             "LEFT JOIN Forneced ON Req_Saida.CodCliNte = Forneced.CodForNcd) " &
                             "LEFT JOIN It_Req_Saida ON Req_Saida.UltReqInt = It_Req_Saida.UltReqInt) " &
                             CondPedidos & CondLoginEntidade &
                             "AND ((Req_Saida.FlgTipEnt = 'I') OR (Req_Saida.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C')) " &
                             SqlPedidos &
                             "ORDER BY Req_Saida.NroReqInt"

                Using Ds As DataSet = Funções.BDSelect(SqlPedidos)
                    If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then
                        Try
                            For Each Rw As DataRow In Ds.Tables(0).Rows
                                ' Only the first number not yet in NovosPedidos is announced, and
                                ' then the loop exits. Example: with 0000010 and 0000011 flagged,
                                ' one call shows 10, the next shows 11, and a third shows nothing.
                                If Not Rw.IsNull("NroReqInt") AndAlso NovosPedidos.IndexOf(CStr(Rw.Item("NroReqInt"))) = -1 Then
                                    NovosPedidos.Add(CStr(Rw.Item("NroReqInt")))
                                    ' The first line is the employee code with " - name" only when
                                    ' a name exists. The second line is the number with " - title"
                                    ' only when a title exists.
                                    TextoNovosPedidos = (If(Rw.IsNull("CodFunCnr"), "", Rw.Item("CodFunCnr")) & If(Not Rw.IsNull("NomFunCnr") AndAlso Rw.Item("NomFunCnr") <> "", " - " & Rw.Item("NomFunCnr"), ""))
                                    ' Keeps the number of the request just announced.
                                    NovoPedNotifier = CStr(Rw.Item("NroReqInt"))
                                    TextoNovosPedidos = TextoNovosPedidos & (Environment.NewLine & Rw.Item("NroReqInt") & If(Not Rw.IsNull("DscPedTrb") AndAlso Rw.Item("DscPedTrb") <> "", " - " & Rw.Item("DscPedTrb"), ""))
                                    Principal.PedArmazem.TPedidos.Stop()

                                    With PedNotifier
                                        .TitleText = Funções.LoadString("F2164")
                                        .ContentText = TextoNovosPedidos
                                        ' The icon follows the product code pairs; any other code
                                        ' leaves the notifier's previous image.
                                        If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                            .Image = My.Resources.Resources.Aww32
                                        ElseIf Principal.Produto = "IWW" Or Principal.Produto = "IWWE" Then
                                            .Image = My.Resources.Resources.Iww32
                                        ElseIf Principal.Produto = "MWW" Or Principal.Produto = "MWWE" Then
                                            .Image = My.Resources.Resources.Mww032
                                        End If
                                        .Popup()
                                    End With
                                    Exit For
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    Ds.Clear()
                End Using
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the search box to the request list. It runs only when the text is non-empty and
    ''' VerificarCondPedidos(True) succeeds, and that call rebuilds the base conditions before the
    ''' clauses here are appended. The same criterion goes into CondPedidos (SQL), CondImpPedidos
    ''' (report formula with braced fields) and FiltroPedidos (text), and the list is then reloaded.
    ''' </summary>
    Public Sub ProcurarPedidos()
        Dim TextoPesquisa As String
        Dim Valor As String
        Dim OpcEscolhida As Integer
        If Not String.IsNullOrEmpty(ProcurarPor.Text) AndAlso VerificarCondPedidos(True) Then
            Filtro = True
            Limpar.Enabled = True
            LimparMenuItem.Enabled = True
            CarregamentoPedidos = "Procurar"
            CancelarPedidosMat()
            ' Valor is prepared for the report formula and TextoPesquisa for SQL; each is passed
            ' through FixString before being quoted.
            Valor = Funções.ValidarTextoImpressão(ProcurarPor.Text)
            TextoPesquisa = Funções.ValidarTextoPesquisa(ProcurarPor.Text)
            With FConjuntoPedidosMat
                'limpar filtro
                .LimparFiltro()
                OpcEscolhida = ProcurarEm.SelectedIndex  'opção escolhida no combo de procura
                ' Options: 0 request number, 1 employee, 2 title, 3 work order/object/cost
                ' centre/client. Any other index appends nothing but still reloads.
                Select Case OpcEscolhida
                    Case 0
                        .NroPedido.Text = ProcurarPor.Text

                        ' Whole numbers are padded and compared exactly, so "42" matches
                        ' '0000042'; any other text is compared with LIKE.
                        If Integer.TryParse(ProcurarPor.Text, Nothing) Then
                            CondPedidos &= "AND Req_Saida.NroReqInt = '" & CInt(ProcurarPor.Text).ToString("0000000") & "' "
                            CondImpPedidos &= "AND {Req_Saida.NroReqInt} = '" & CInt(ProcurarPor.Text).ToString("0000000") & "' "
                        Else
                            CondPedidos &= "AND Req_Saida.NroReqInt LIKE '" & Funções.FixString(TextoPesquisa) & "' "
                            CondImpPedidos &= "AND {Req_Saida.NroReqInt} LIKE '" & Funções.FixString(Valor) & "' "

                        End If
                        FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3221") & " (" & ProcurarPor.Text & ")"
                    Case 1
                        .CodFuncionario.Text = ProcurarPor.Text
                        ' Matches the employee code, or any employee whose name matches via a
                        ' subquery; the report formula tests the joined employee name instead.
                        CondPedidos &= "AND (Req_Saida.CodFunCnr LIKE '" & Funções.FixString(TextoPesquisa) & "' OR Req_Saida.CodFunCnr IN (SELECT CodFunCnr FROM Funcionario WHERE NomFunCnr LIKE '" & Funções.FixString(TextoPesquisa) & "')) "
                        CondImpPedidos &= "AND ({Req_Saida.CodFunCnr} LIKE '" & Funções.FixString(Valor) & "' OR {Funcionario.NomFunCnr} LIKE '" & Funções.FixString(Valor) & "') "
                        FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0849") & " (" & ProcurarPor.Text & ")"
                    Case 2
                        .TituloPedido.Text = ProcurarPor.Text
                        CondPedidos &= "AND Req_Saida.DscPedTrb LIKE '" & Funções.FixString(TextoPesquisa) & "' "
                        CondImpPedidos &= "AND {Req_Saida.DscPedTrb} LIKE '" & Funções.FixString(Valor) & "' "
                        FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3222") & " (" & ProcurarPor.Text & ")"
                    Case 3
                        .CodOT.Text = ProcurarPor.Text
                        .CodObjecto.Text = ProcurarPor.Text
                        .CodCenCusto.Text = ProcurarPor.Text
                        .CodCliente.Text = ProcurarPor.Text
                        ' Matches any of the four codes or their descriptions, and clients only
                        ' among Forneced rows of type 'C'.
                        CondPedidos &= "AND (Req_Saida.CodOrdClb LIKE '" & Funções.FixString(TextoPesquisa) & "' " & _
                                                "OR Req_Saida.CodOrdClb IN (SELECT CodOrdClb FROM Calibra WHERE DscOrdClb LIKE '" & Funções.FixString(TextoPesquisa) & "') " & _
                                                "OR Req_Saida.CodObjeto LIKE '" & Funções.FixString(TextoPesquisa) & "' " & _
                                                "OR Req_Saida.CodObjeto IN (SELECT CodObjeto FROM Objectos WHERE DscObjeto LIKE '" & Funções.FixString(TextoPesquisa) & "') " & _
                                                "OR Req_Saida.CodCenCst LIKE '" & Funções.FixString(TextoPesquisa) & "' " & _
                                                "OR Req_Saida.CodCenCst IN (SELECT CodCenCst FROM Cencusto WHERE DscCenCst LIKE '" & Funções.FixString(TextoPesquisa) & "') " & _
                                                "OR Req_Saida.CodCliNte LIKE '" & Funções.FixString(TextoPesquisa) & "' " & _
                                                "OR Req_Saida.CodCliNte IN (SELECT CodForNcd FROM Forneced WHERE (NomFtsFcd LIKE '" & Funções.FixString(TextoPesquisa) & "' AND CodTipEnt = 'C'))) "
                        ' In the formula a description is tested only when its code is non-null
                        ' and non-empty, so an empty link cannot match through a joined
                        ' description.
                        CondImpPedidos &= "AND ({Req_Saida.CodOrdClb} LIKE '" & Funções.FixString(Valor) & "' " & _
                                                "OR (Not IsNull({Req_Saida.CodOrdClb}) AND {Req_Saida.CodOrdClb} <> '' AND {Calibra.DscOrdClb} LIKE '" & Funções.FixString(Valor) & "') " & _
                                                "OR {Req_Saida.CodObjeto} LIKE '" & Funções.FixString(Valor) & "' " & _
                                                "OR (Not IsNull({Req_Saida.CodObjeto}) AND {Req_Saida.CodObjeto} <> '' AND {Objectos.DscObjeto} LIKE '" & Funções.FixString(Valor) & "') " & _
                                                "OR {Req_Saida.CodCenCst} LIKE '" & Funções.FixString(Valor) & "' " & _
                                                "OR (Not IsNull({Req_Saida.CodCenCst}) AND {Req_Saida.CodCenCst} <> '' AND {Cencusto.DscCenCst} LIKE '" & Funções.FixString(Valor) & "') " & _
                                                "OR {Req_Saida.CodCliNte} LIKE '" & Funções.FixString(Valor) & "' " & _
                                                "OR (Not IsNull({Req_Saida.CodCliNte}) AND {Req_Saida.CodCliNte} <> '' AND {Forneced.NomFtsFcd} LIKE '" & Funções.FixString(Valor) & "')) "
                        FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0798") & " (" & ProcurarPor.Text & ")"
                End Select
            End With
            ' Reloads with the extended conditions; the timer is not touched here.
            CarregarPedidos()
        End If
    End Sub

End Class
