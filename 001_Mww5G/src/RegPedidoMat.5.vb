' Holds the material-request form's actions on one request row in Req_Saida, keyed by
' CodIntPedido. Modal dialogs open the selected message or exit, and loaders fill the code boxes
' with text while keeping the code in each control's Tag. Other actions delete purchase requests
' and material exits that were queued in PedCompraNovos, PedCompraSel, Saidas and RemFinais, and
' then save the request state. Most loaders keep the last loaded code in a Reg* structure and
' query again only when the control's Tag differs from it. When the form's Tag is "AbrirPedido",
' saving and opening also restyle the matching row of Principal.PedArmazem.LVPedidos.
Imports System.Collections.Generic
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports ObsaRen.Functions
Imports ObsaRen.Parametros
Imports ObsaRen.Materiais
Imports ObsaRen.Main

Partial Public Class RegPedidoMat
  Inherits Form
#Region "cÛdigo do utilizador"
#Region "FunÁıes"
#Region "VerificaÁ„o de Dados"

  ''' <summary>
  ''' Abrir a Mensagem do Pedido seleccionada
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub AbrirPedidoMensagem()

    ' The dialog gets only the request's internal code and a mode tag; the selected message item
    ' is not passed to it, so the selection only gates whether it opens.
    If LVMensagens.SelectedItems.Count <> 0 Then
      With New MensagemPedido
        .Tag = "AbrirMensagemPedMat"
        .CodIntPedido = CodIntPedido
        .ShowDialog()
      End With
    Else
      MsgBox(LoadString("F2243"), MsgBoxStyle.Information, LoadString("F0020"))
    End If

    ' Focus goes back to the message list whether or not the dialog was shown.
    LVMensagens.Select()
    LVMensagens.Focus()
  End Sub

  ''' <summary>
  ''' Marcar o Pedido como j· aberto
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub AbrirPedidoNovo()
    ' A one-element parameter array that clears FlgNovoPt for this request.
    Dim Campos(0) As Param

    Campos(0).Campo = "FlgNovoPt"
    Campos(0).Tipo = DbType.Boolean
    Campos(0).Valor = False

    ' The list row is restyled only when the update succeeds and the form was opened from the
    ' orders list; LVPedidos must then still have a selected item, or SelectedItems(0) throws.
    If BDActualizar("Req_Saida", Campos, "UltReqInt = " & CodIntPedido) AndAlso Me.Tag = "AbrirPedido" Then
      ' The font is rebuilt with the same name and size but Regular style, which drops whatever
      ' style marked the row as new.
      Principal.PedArmazem.LVPedidos.SelectedItems(0).Font = New Font(Principal.PedArmazem.LVPedidos.Font.Name, Principal.PedArmazem.LVPedidos.Font.Size, FontStyle.Regular)
    End If
  End Sub

  ''' <summary>
  ''' Abrir a SaÌda de Armazem seleccionada
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub AbrirSaidaArmazem()

    If LVArtigosEnt.SelectedItems.Count <> 0 Then
      With New RegArt
        .Tag = "AbrirSaidaPedido"
        ' The exit dialog receives this request's code and the account code taken from
        ' CodRubrica.Tag.
        .CodIntPedidoMat = CodIntPedido
        .CodRubrica.Tag = CodRubrica.Tag
        .ShowDialog()
      End With
    Else
      MsgBox(LoadString("F1987"), MsgBoxStyle.Information, LoadString("F0020"))
    End If

    LVArtigosEnt.Select()
    LVArtigosEnt.Focus()
  End Sub

  ''' <summary>
  ''' Eliminar Pedidos de Compra
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function ApagarPedidosCompra() As Boolean
    ' Builds a comma-separated list of request codes for an SQL IN clause.
    Dim listitems As String = String.Empty

    ' If neither queue holds anything, the function returns True without asking the user.
    If PedCompraNovos.Count <> 0 Or PedCompraSel.Count <> 0 Then

      ' A Eliminar Pedidos de Compras atribuÌdos
      If MsgBox(LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.Yes Then

        If PedCompraNovos.Count <> 0 Then

          For Each Doc As Integer In PedCompraNovos
            ' Example: PedCompraNovos holding 12 and 15 gives "12, 15"; the separator is added
            ' only once the string is no longer empty.
            listitems = listitems & (If(listitems <> "", ", ", "")) & Doc
          Next

          ' Vai apagar todos os Itens de requisiÁ„o associados e de seguida o pedido de compra
          If Not BDDelete("DELETE FROM ReqCompra WHERE UltReqCmp IN (" & listitems & ")") Then Return False
          ' The ReqCompra headers were deleted in the statement above. A failure here returns
          ' False before Clear, so the codes stay queued.
          If Not BDDelete("DELETE FROM ItReqCompra WHERE UltReqCmp IN (" & listitems & ")") Then Return False
          ' The queue is emptied only after both deletes have succeeded.
          PedCompraNovos.Clear()
        End If


        If PedCompraSel.Count <> 0 Then

          ' Reset because listitems still holds the codes from the new-requests queue.
          listitems = ""
          ' SÛ vai apagar os itens associados ao Pedido de Compra seleccionados
          For Each Doc As Integer In PedCompraSel
            listitems = listitems & (If(listitems <> "", ", ", "")) & Doc
          Next

          ' For selected purchase requests, only the item rows linked to this material request are
          ' removed; the ReqCompra header is left in place.
          If Not BDDelete("DELETE FROM ItReqCompra WHERE UltReqInt = " & CodIntPedido & " AND UltReqCmp IN (" & listitems & ")") Then Return False
          PedCompraSel.Clear()
        End If
      Else

        ' Declining the prompt returns False and leaves both queues untouched.
        Return False
      End If
    End If

    ' Reached when nothing was queued or when every delete succeeded.
    Return True
  End Function

  ''' <summary>
  ''' Apagar saÌdas de Materiais
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function ApagarSaidas() As Boolean
    Dim SQL As String = String.Empty
    Dim Param() As Param

    ' Saidas holds exit codes matched against Cadap.UltAptReg; RemFinais holds item codes whose
    ' FlgArtFim flag must be reset.
    If Saidas.Count <> 0 Or RemFinais.Count <> 0 Then

      If MsgBox(LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.Yes Then

        For Each SaidaReq As Integer In Saidas

          ' The LEFT JOIN still returns the Cadap row when it has no movement. UltMovMto is then
          ' null, and the block below deletes nothing for that exit.
          SQL = "SELECT Cadap.CodArtigo, Movimentos.UltMovMto, Movimentos.CodLotArt " &
                "FROM (Cadap LEFT JOIN Movimentos ON Cadap.UltMovMto = Movimentos.UltMovMto) " &
                "WHERE Cadap.UltAptReg = " & SaidaReq

          Using Ds = BDSelect(SQL)

            ' Only the first returned row is used for each exit.
            If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then

              Dim Row As DataRow
              Row = Ds.Tables(0).Rows(0)
              ' Any exception for this exit stops the deletion, and the function returns False.
              ' The exit's rows may then be only partly deleted.
              Try
                ' Deletion runs only when the row has a non-empty article code and a linked
                ' movement. Otherwise the Cadap row is kept and the loop moves on.
                If Not Row.IsNull("CodArtigo") AndAlso Row("CodArtigo") <> "" Then
                  If Not Row.IsNull("UltMovMto") Then

                    ' For lot-tracked articles, the MovLotes row is deleted first and the lot is
                    ' consolidated only if that delete succeeded; a failed lot delete does not
                    ' stop the exit. After that come the Movimentos delete, the Cadap delete,
                    ' article consolidation and the balance update. Because consolidation runs
                    ' after the deletes, it reads the database without this exit's rows.
                    If Not Row.IsNull("CodLotArt") AndAlso Row("CodLotArt") <> "" Then
                      ' ---------------------------------------------------------
                      ' Apagar o movimento de lote de artigos associado ao Cadap
                      ' ---------------------------------------------------------
                      If BDDelete("DELETE FROM MovLotes WHERE UltMovMto = " & Row("UltMovMto")) Then
                        ' ------------------------------------------
                        ' Consolidar todos os Lotes para Este Artigo
                        ' ------------------------------------------
                        ConsolidarArtigoLote(Propriedades.Armazem, Row("CodArtigo"), Row("CodLotArt"))
                      End If
                    End If

                    ' ---------------------------------------------------------
                    ' Apagar o movimento de receÁ„o de Artigos ao Cadap
                    ' ---------------------------------------------------------
                    If Not BDDelete("DELETE FROM Movimentos WHERE UltMovMto = " & Row("UltMovMto")) Then Return False

                    ' ---------------------------------------------------------
                    ' Apagar a rececao envolvida nas regras
                    ' ---------------------------------------------------------
                    If Not BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & SaidaReq) Then Return False

                    ' --------------------------
                    ' Consolida o Saldo do Artigo
                    '--------------------------
                    Funções.ConsolidarArtigo(Propriedades.Armazem, Row("CodArtigo"))

                    ' Actualizar o Saldo do Artigo
                    ActualizarSaldoArtigo(Propriedades.Armazem, Row("CodArtigo"))

                  End If
                End If

              Catch ex As Exception
                ' Linha eliminada
                Return False
              End Try
            End If
            ' Clears the DataSet before the Using block disposes it.
            Ds.Clear()
          End Using
        Next
        ' Limpar a lista de SaÌdas
        Saidas.Clear()

        ' Limpar os registos que ter„o de ser actualizados
        For Each Fim As Integer In RemFinais
          ReDim Param(0)
          Param(0).Campo = "FlgArtFim"
          Param(0).Tipo = DbType.Boolean
          Param(0).Valor = ""
          ' A failed update stops the loop but does not fail the function. RemFinais is still
          ' cleared below, and the reception update still runs.
          If Not BDActualizar("It_Req_Saida", Param, "UltReqInt = " & CodIntPedido & " AND UltReqArt = " & Fim) Then Exit For
        Next
        RemFinais.Clear()
        ' Recomputes the request's reception state once its exits have been removed.
        ActualizarRecepcaoPedidoMat(CodIntPedido, True)
      Else
        ' Declining returns False here, before the state restore below.
        Return False
      End If
    End If

    ' Runs even when nothing was queued. If EstadoOriginal is marked as changed, the saved status,
    ' approver and approval date are written back; the result of that update is ignored.
    If EstadoOriginal.EstAlterado Then
      ReDim Param(2)
      Param(0).Campo = "StaPedTrb"
      Param(0).Tipo = DbType.String
      Param(0).Valor = EstadoOriginal.Estado
      Param(1).Campo = "AprUser__"
      Param(1).Tipo = DbType.String
      Param(1).Valor = EstadoOriginal.CodFuncionario
      Param(2).Campo = "DatAprPed"
      Param(2).Tipo = DbType.DateTime
      Param(2).Valor = EstadoOriginal.DataAprov
      BDActualizar("Req_Saida", Param, "UltReqInt = " & CodIntPedido)
    End If
    Return True
  End Function

  ''' <summary>
  ''' Carregar A DescriÁ„o do CÛdigo do Armaz√©m
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub CarregarArmazem()

    ' Queries only when nothing is cached or the Tag holds a different code; otherwise the cached
    ' text is reused. The Tag is then set to the code that was actually loaded.
    With RegArmazem
      If String.IsNullOrEmpty(.CodArmazem) OrElse Not .CodArmazem = CodArmazem.Tag Then
        .CodArmazem = CodArmazem.Tag
        Parametros.CarregarArmazem(RegArmazem, Principal.Utilizador, True)
      End If
      CodArmazem.Tag = .CodArmazem
      CodArmazem.Text = .Texto.ToUpper
    End With

  End Sub

  Public Sub CarregarCentroCusto()
    ' Unlike the other loaders, this one queries every time. Inactive cost centres are shown in
    ' grey.
    Dim PointCentroCusto As Parametros.CentroCusto = RegCentroCusto

    Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
    CodCenCusto.ForeColor = If(PointCentroCusto.Inactivo, Color.Gray, SystemColors.WindowText)
    CodCenCusto.Tag = PointCentroCusto.CodCenCusto
    CodCenCusto.Text = PointCentroCusto.Texto.ToUpper


  End Sub

  ''' <summary>
  ''' The client is written into the same CodCenCusto box used for cost centres; CenCusto.Tag
  ''' records which of the two the box holds. The load always queries and uses the normal text
  ''' colour.
  ''' </summary>
  Public Sub CarregarCliente()

    With RegCliente
      Funções.CarregarCliente(RegCliente, Principal.Utilizador)
      CodCenCusto.ForeColor = SystemColors.WindowText
      CodCenCusto.Tag = .CodCliente
      CodCenCusto.Text = .Texto.ToUpper
    End With

  End Sub

  ''' <summary>
  ''' Carregar A DescriÁ„o do CÛdigo do Funcion√°rio
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub CarregarFuncionario()

    With RegUtilizador
      ' Reloads only when the cached employee code is empty or differs from Utilizador.Tag.
      If String.IsNullOrEmpty(.CodFuncionario) OrElse Not .CodFuncionario = Utilizador.Tag Then
        .CodFuncionario = Utilizador.Tag
        Parametros.CarregarFuncionario(RegUtilizador, Principal.Utilizador)
      End If
      Utilizador.Tag = .CodFuncionario
      Utilizador.Text = .Texto.ToUpper
    End With

  End Sub
  ''' <summary>
  ''' Carregar A DescriÁ„o do CÛdigo do Objecto
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub CarregarObjecto()
    ' Uses the same caching as the other loaders. The object's entity type then picks what the
    ' shared box shows: "I" gives its cost centre and "E" gives its client. For any other value
    ' the box is left as it is.
    With RegObjecto
      If String.IsNullOrEmpty(.CodObjecto) OrElse Not .CodObjecto = CodObjecto.Tag Then
        .CodObjecto = CodObjecto.Tag
        Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
      End If
      CodObjecto.Tag = .CodObjecto
      CodObjecto.Text = .Texto.ToUpper
      ' Inactive objects are shown in grey.
      CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
      If .TipoEntidade = "I" Then
        ' VerificarOrigem runs only when the box switches between cost-centre and client mode, not
        ' on every load.
        If Not CenCusto.Tag = "CenCusto" Then
          CenCusto.Tag = "CenCusto"
          VerificarOrigem()
        End If
        RegCentroCusto.CodCenCusto = .CodCenCusto
        CarregarCentroCusto()
      ElseIf .TipoEntidade = "E" Then
        If Not CenCusto.Tag = "Cliente" Then
          CenCusto.Tag = "Cliente"
          VerificarOrigem()
        End If
        RegCliente.CodCliente = .CodCliente
        CarregarCliente()
      End If
    End With

  End Sub

  ''' <summary>
  ''' Carregar A DescriÁ„o do C√≥digo da Ordem de Trabalho
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub CarregarOT()

    ' The work order's object code is pushed into CodObjecto.Tag and loaded through
    ' CarregarObjecto, which may set the shared box itself. The order's own entity type then
    ' overrides that. Example: an internal object with cost centre A and an external order with
    ' client C leave the box showing client C with CenCusto.Tag "Cliente".
    With RegOT1
      If String.IsNullOrEmpty(.CodOT) OrElse Not .CodOT = CodOT.Tag Then
        .CodOT = CodOT.Tag
        Funções.CarregarOT(RegOT1, Principal.Utilizador)
      End If
      CodOT.Tag = .CodOT
      CodOT.Text = .Texto.ToUpper
      CodObjecto.Tag = .CodObjecto
      CarregarObjecto()

      If .TipoEntidade = "I" Then
        If Not CenCusto.Tag = "CenCusto" Then
          CenCusto.Tag = "CenCusto"
          VerificarOrigem()
        End If
        RegCentroCusto.CodCenCusto = .CodCenCusto
        CarregarCentroCusto()
      ElseIf .TipoEntidade = "E" Then
        If Not CenCusto.Tag = "Cliente" Then
          CenCusto.Tag = "Cliente"
          VerificarOrigem()
        End If
        RegCliente.CodCliente = .CodCliente
        CarregarCliente()
      End If
    End With


  End Sub

  ''' <summary>
  ''' Carregar A DescriÁ„o do CÛdigo da Conta / Tipo de ArtŪ
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub CarregarRubrica()

    With RegRubrica
      ' Reloads only when the cached account code is empty or differs from CodRubrica.Tag.
      If String.IsNullOrEmpty(.CodRubrica) OrElse Not .CodRubrica = CodRubrica.Tag Then
        .CodRubrica = CodRubrica.Tag
        Parametros.CarregarRubrica(RegRubrica, True)
      End If
      CodRubrica.Tag = .CodRubrica
      CodRubrica.Text = .Texto.ToUpper
    End With

  End Sub

  ''' <summary>
  ''' Eliminar o Pedido de Compra Requisitado
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub ExcluirPedidoCompra()
    Dim SQL As String = String.Empty
    Dim TodosEliminados As Boolean = True
    Dim ExistemOutrosArtEncomenda As Boolean = False
    Dim IndexRemove As Integer

    With LVPedCompra
      If .SelectedItems.Count <> 0 Then

        ' Para ver se o Utilizador pode memso apagar o Pedido de Compra
        SQL = "SELECT StaPedTrb, CodFunCnr FROM ReqCompra WHERE UltReqCmp = " & .SelectedItems(0).Tag

        ' Reads the purchase request's status and creator to decide whether the user may delete
        ' it.
        Using Ds = BDSelect(SQL)

          If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then

            Dim Row As DataRow
            Row = Ds.Tables(0).Rows(0)
            Try
              ' SÛ vai permitir apagar se o Pedido estiver Pendente e Em Trabalho
              If Not Row.IsNull("StaPedTrb") And Not Row.IsNull("CodFunCnr") Then
                If (Row("StaPedTrb").ToString.ToUpper = "P" Or Row("StaPedTrb").ToString.ToUpper = "N") And
                  Row("CodFunCnr").ToString = Principal.Utilizador.CodFuncionario Then
                  TodosEliminados = False
                End If
              End If

            Catch ex As Exception
              ' Linha eliminada
            End Try
          End If
          Ds.Clear()
        End Using

        If Not TodosEliminados Then
          ' The confirmation text uses the selected item's text and its fourth column.
          If MsgBox(LoadString("F1097") & " " & .SelectedItems(0).SubItems(3).Text & Environment.NewLine & Environment.NewLine & LoadString("F3321") &
                    " (" & .SelectedItems(0).Text & ") ?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo + MsgBoxStyle.Question, LoadString("F0020")) = MsgBoxResult.Yes Then
            ' The third column holds the item number, ItmEncArt. If it is not numeric, nothing is
            ' deleted after the user confirms.
            If IsNumeric(.SelectedItems(0).SubItems(2).Text) Then

              ' SÛ vai apagar o artigo do Pedido de Compra
              SQL = "DELETE FROM ItReqCompra WHERE UltReqCmp = " & .SelectedItems(0).Tag & " " &
                            "AND CodTipReg = 'M' " &
                            "AND ItmEncArt = " & CInt(.SelectedItems(0).SubItems(2).Text)

              If BDDelete(SQL) Then

                ' Counts the items left on the purchase request after the delete.
                SQL = "SELECT COUNT(UltReqCmp) AS Total FROM ItReqCompra WHERE UltReqCmp = " & .SelectedItems(0).Tag
                Using Ds = BDSelect(SQL)

                  If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then
                    Try
                      ' A count of 0 leaves ExistemOutrosArtEncomenda False, so the request's
                      ' messages and header are deleted next.
                      If Not Ds.Tables(0).Rows(0).IsNull("Total") AndAlso CInt(Ds.Tables(0).Rows(0)("Total")) <> 0 Then ExistemOutrosArtEncomenda = True
                    Catch ex As Exception
                      ' Linha eliminada
                    End Try
                  End If
                  Ds.Clear()
                End Using


                If Not ExistemOutrosArtEncomenda Then
                  BDDelete("DELETE FROM MensagensReqCompra WHERE UltReqCmp = " & .SelectedItems(0).Tag)
                  BDDelete("DELETE FROM ReqCompra WHERE UltReqCmp = " & .SelectedItems(0).Tag)
                End If

                ' The request is already gone from the database, so it is dropped from both queues
                ' to keep ApagarPedidosCompra from processing it again.
                If PedCompraNovos.IndexOf(CInt(.SelectedItems(0).Tag)) <> -1 Then PedCompraNovos.Remove(CInt(.SelectedItems(0).Tag))
                If PedCompraSel.IndexOf(CInt(.SelectedItems(0).Tag)) <> -1 Then PedCompraSel.Remove(CInt(.SelectedItems(0).Tag))

                ' Selection stays at the same index or falls back to the last item. Example: with
                ' 3 items, removing index 2 leaves 2 items; 2 >= 2, so index 1 is selected.
                IndexRemove = .SelectedItems(0).Index

                .Items.RemoveAt(IndexRemove)

                If .Items.Count() <> 0 Then
                  If .Items.Count() <= IndexRemove Then
                    IndexRemove = .Items.Count() - 1
                  End If
                  .Items(IndexRemove).Selected = True
                  .Items(IndexRemove).Focused = True
                  .Items(IndexRemove).EnsureVisible()
                End If

                ' Redimensionar a lista
                RedimListView(LVPedCompra)

                ' The article lines and reception state are reloaded, and Aplicar is enabled so
                ' the change can be saved.
                LerArtigosReq()
                VerificarRecepcaoPedido()
                ' Actualizar BotıES
                Aplicar.Enabled = True
              End If
            End If
          End If
        Else
          ' Shown when the request's status or creator does not allow deletion.
          MsgBox(LoadString("F3304"), MsgBoxStyle.Exclamation, LoadString("F0020"))
        End If
      Else
        MsgBox(LoadString("F3279"), MsgBoxStyle.Information, LoadString("F0020"))
      End If

      .Select()
      .Focus()
    End With
  End Sub

  ''' <summary>
  ''' Apagar Mensagens de Pedidos
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub ExcluirPedidoMensagem()
    Dim IndexRemove As Integer

    With LVMensagens
      If .SelectedItems.Count <> 0 Then
        If MsgBox(LoadString("F2248"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.Yes Then
          ' The message is deleted from the database at once, before any Apply; the list selection
          ' then moves as in ExcluirPedidoCompra.
          If BDDelete("DELETE FROM MensagensReqSaida WHERE UltMsgPed = " & .SelectedItems(0).Tag) Then
            'carrega posiÁ„o do item selecionado.
            IndexRemove = .SelectedItems(0).Index
            'remove item selecionado.
            .Items.RemoveAt(IndexRemove)
            'volta a focar o objeto.
            If .Items.Count() <> 0 Then
              ' If the removed item was last, the new last item is selected instead.
              If .Items.Count() <= IndexRemove Then
                IndexRemove = .Items.Count() - 1
              End If
              .Items(IndexRemove).Selected = True
              .Items(IndexRemove).Focused = True
            End If
          End If
        End If
      Else
        MsgBox(LoadString("F2243"), MsgBoxStyle.Information, LoadString("F0020"))
      End If

      .Select()
      .Focus()
    End With
  End Sub

  ''' <summary>
  ''' Retorna o Grau de UrgÍncia do Artigo para o Pedido de Compra
  ''' </summary>
  ''' <param name="Artigo"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GrauUrgenciaArtigo(Artigo As String) As Integer
    Dim SQL As String
    ' Urgency defaults to 2 when there is no row, the value is null, or the conversion throws.
    Dim Nivel As Integer = 2

    ' The article code passes through FixString before it is placed in the quoted SQL literal.
    SQL = "SELECT PriPedTrb FROM It_Req_Saida WHERE UltReqInt = " & CodIntPedido & " AND CodArtigo = '" & FixString(Artigo) & "'"

    Using Dados = BDSelect(SQL)

      If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then

        Try
          ' If the article appears on several lines of the request, the first returned row wins.
          Nivel = If(Not Dados.Tables(0).Rows(0).IsNull("PriPedTrb"), Dados.Tables(0).Rows(0)("PriPedTrb"), 2)
        Catch ex As Exception
          ' Linha eliminada
        End Try
      End If
      Dados.Clear()
    End Using

    Return Nivel
  End Function

  ''' <summary>
  ''' Gravar Pedido de Materiais
  ''' </summary>
  ''' <remarks></remarks>
  Public Function GravarPedido() As Boolean
    ' Four fields are written: status, completion date, warehouse and account.
    Dim ps(3) As Param

    ps(0).Campo = "StaPedTrb"
    ps(0).Tipo = DbType.String
    ps(0).Valor = Estado.Tag

    ps(1).Campo = "DatConClu"
    ps(1).Tipo = DbType.DateTime
    ' Date and time text are combined. If they do not parse, status "T" stamps the current time,
    ' and any other status passes an empty value.
    If IsDate(DataConclusao.Text & " " & HoraConclusao.Text) Then
      ps(1).Valor = CDate(DataConclusao.Text & " " & HoraConclusao.Text)
    ElseIf Estado.Tag = "T" Then
      ps(1).Valor = Now
    Else
      ps(1).Valor = ""
    End If

    ps(2).Campo = "CodArmaze"
    ps(2).Tipo = DbType.String
    ps(2).Valor = CodArmazem.Tag

    ps(3).Campo = "CodConta_"
    ps(3).Tipo = DbType.String
    ps(3).Valor = CodRubrica.Tag

    ' After a successful update, the row at index Reg in the orders list gets the state text in
    ' its sixth column and a matching icon. States N, T and H are shown in grey; any other state
    ' leaves the text and icon unchanged, though the row is still selected.
    If BDActualizar("Req_Saida", ps, "UltReqInt = " & CodIntPedido) Then
      If Me.Tag = "AbrirPedido" Then
        With Principal.PedArmazem.LVPedidos.Items(Reg)
          Select Case Estado.Tag
            Case "P" ' Pendente
              .SubItems(5).Text = LoadString("F1668")
              .ForeColor = SystemColors.WindowText
              .ImageIndex = 0
            Case "A" ' Autorizado
              .SubItems(5).Text = LoadString("F1669")
              .ForeColor = SystemColors.WindowText
              .ImageIndex = 1
            Case "N" ' Anulado
              .SubItems(5).Text = LoadString("F1670")
              .ForeColor = Color.Gray
              .ImageIndex = 2
            Case "E" ' Executado
              .SubItems(5).Text = LoadString("F1671")
              .ForeColor = SystemColors.WindowText
              .ImageIndex = 3
            Case "T" ' Enviado
              .SubItems(5).Text = LoadString("F1672")
              .ForeColor = Color.Gray
              .ImageIndex = 4
            Case "H" ' Requisitado
              .SubItems(5).Text = LoadString("F1673")
              .ForeColor = Color.Gray
              .ImageIndex = 7
          End Select

          .Selected = True
          .Focused = True
          .EnsureVisible()
        End With
      End If

      ' True means the Req_Saida update succeeded; the list row is styled only when the form came
      ' from the orders list.
      Return True
    Else
      Return False
    End If

  End Function

#End Region
#End Region
#End Region
End Class
