' Loads the work requests for this form from the database and turns each row into a list item,
' tallying per-status counts as it goes. CarregarPedidosBD builds one of two SELECT statements
' from the caller-supplied conditions, runs it through Funcoes.BDSelect and maps every row onto a
' PedidosManObjListView. PedidosManReg decides which columns are shown as code, description or
' both, and the request parameters supply urgency labels and hour budgets. The same query,
' narrowed to new requests, is then passed to CarregarPedidosLista, so that method depends on the
' SQL text built here.
Imports GalteTra.MwwData
Imports ObsaRen

Partial Public Class PedidosMan
  Inherits Form

  '***** VARIABLES GLOBAIS PRIVADAS *****

  '***** VARIÁVEIS GLOBAIS PÚBLICAS *****

  '***** CARREGAR PEDIDOS DESENHO DE TRABALHOS *****

  Public Sub CarregarPedidosBD()

    ' Holds the query result; it is disposed by the Using block below once the rows have been
    ' read.
    Dim DsPT As DataSet
    Dim RowPT As DataRow
    Dim PedidosManObjListView As PedidosManObjListView
    Dim SqlCmd As String

    Dim ParamPedidos As PedidosManParam = New PedidosManParam
    ' Holds the row's priority, with 3 when the column is null; the approved-status branch uses it
    ' to skip the deadline check.
    Dim GrauUrgencia As Integer
    ' Declared once outside the loop and set only for priorities 0 to 2, which are the only cases
    ' where the deadline check reads it.
    Dim TotalHorasPrevistos As Double = 0

    ' Empties the list and zeroes the counters first, so an early exit or an empty result leaves
    ' no stale items or totals.
    Pedidos.Clear()
    Me.TotPedidos = New NroPedidos

    ' With no request condition there is no WHERE clause to build on, so the method stops with an
    ' empty list.
    If Me.CondPedidos = "" Then Exit Sub

    '****** Carregar Pedidos ******

    If Me.PedidosManReg.OT <> 0 Or Me.PedidosManReg.OTData Or Me.PedidosManReg.OTResponsavel <> 0 Then
      SqlCmd = "SELECT PTs.UltPedTrb, PTs.NroPedTrb, PTs.CodFunCnr, FuncPT.NomFunCnr AS NomePT, PTs.DscPedTrb, PTs.CodObjeto, Objectos.DscObjeto, Objectos.CodCriade, PTs.CodSistem, PTs.FlgTipEnt, PTs.CodCenCst, " & Me.DscParam.DscCentroCusto(Idioma) & ", " & _
                "PTs.CodCliNte, Cliente.NomFtsFcd AS NomCliente, PTs.FlgTipSol, PTs.CodEspCld, Especialidade.DscEspCld, PTs.CodForNcd, Forneced.NomFtsFcd AS NomFornecedor, " & _
                "PTs.CodFunDes, FuncPT1.NomFunCnr AS NomePT1, PTs.DatNcsPed, PTs.PriPedTrb, PTs.StaPedTrb, PTs.DatConClu, Indisponibilidades.FlgIndAct, Indisponibilidades.ValTmpInd, PTs.FlgNovoPt, PTs.FlgBakMsg, " & _
                "CalibraPTs.CodOrdClb, Calibra.DscOrdClb, Calibra.CodFunCnr AS CodFunOT, FuncOT.NomFunCnr AS NomeOT, Calibra.StaOrdClb, Calibra.DatProClb, Calibra.DatIniClb " & _
                "FROM (((((((((((PTs LEFT JOIN Funcionario AS FuncPT ON PTs.CodFunCnr = FuncPT.CodFunCnr) LEFT JOIN Objectos ON PTs.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON PTs.CodCenCst = Cencusto.CodCenCst) LEFT JOIN " & _
                "Forneced AS Cliente ON PTs.CodCliNte = Cliente.CodForNcd) LEFT JOIN Especialidade ON PTs.CodEspCld = Especialidade.CodEspCld) LEFT JOIN Funcionario AS FuncPT1 ON PTs.CodFunDes = FuncPT1.CodFunCnr) LEFT JOIN " & _
                "Forneced ON PTs.CodForNcd = Forneced.CodForncd) LEFT JOIN CalibraPTs ON PTs.NroPedTrb = CalibraPTs.NroPedTrb) LEFT JOIN Calibra ON CalibraPTs.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN " & _
                "Funcionario AS FuncOT ON Calibra.CodFunCnr = FuncOT.CodFunCnr) LEFT JOIN Indisponibilidades ON PTs.NroPedTrb = Indisponibilidades.NroPedTrb) " &
                Me.CondPedidos & Me.CondLoginEntidade &
                "AND (PTs.FlgTipEnt = 'I' OR (PTs.FlgTipEnt = 'E' AND Cliente.CodTipEnt = 'C')) " & _
                "AND ((PTs.CodForNcd IS NULL OR PTs.CodForNcd = '') OR (NOT PTs.CodForNcd IS NULL AND PTs.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) "
    Else
      ' Same query without the calibration joins, so CodOrdClb, DscOrdClb, CodFunOT, NomeOT,
      ' StaOrdClb, DatProClb and DatIniClb are absent. The row code that reads them relies on the
      ' same PedidosManReg settings that choose the other query.
      SqlCmd = "SELECT PTs.UltPedTrb, PTs.NroPedTrb, PTs.CodFunCnr, FuncPT.NomFunCnr AS NomePT, PTs.DscPedTrb, PTs.CodObjeto, Objectos.DscObjeto, Objectos.CodCriade, PTs.CodSistem, PTs.FlgTipEnt, PTs.CodCenCst, " & Me.DscParam.DscCentroCusto(Idioma) & ", " & _
                "PTs.CodCliNte, Cliente.NomFtsFcd AS NomCliente, PTs.FlgTipSol, PTs.CodEspCld, Especialidade.DscEspCld, PTs.CodForNcd, Forneced.NomFtsFcd AS NomFornecedor, " & _
                "PTs.CodFunDes, FuncPT1.NomFunCnr AS NomePT1, PTs.DatNcsPed, PTs.PriPedTrb, PTs.StaPedTrb, PTs.DatConClu, Indisponibilidades.FlgIndAct, Indisponibilidades.ValTmpInd, PTs.FlgNovoPt, PTs.FlgBakMsg " &
                "FROM ((((((((PTs LEFT JOIN Funcionario AS FuncPT ON PTs.CodFunCnr = FuncPT.CodFunCnr) LEFT JOIN Objectos ON PTs.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON PTs.CodCenCst = Cencusto.CodCenCst) LEFT JOIN " & _
                "Forneced AS Cliente ON PTs.CodCliNte = Cliente.CodForNcd) LEFT JOIN Especialidade ON PTs.CodEspCld = Especialidade.CodEspCld) LEFT JOIN Funcionario AS FuncPT1 ON PTs.CodFunDes = FuncPT1.CodFunCnr) LEFT JOIN " & _
                "Forneced ON PTs.CodForNcd = Forneced.CodForncd) LEFT JOIN Indisponibilidades ON PTs.NroPedTrb = Indisponibilidades.NroPedTrb) " &
                Me.CondPedidos & Me.CondLoginEntidade &
                "AND (PTs.FlgTipEnt = 'I' OR (PTs.FlgTipEnt = 'E' AND Cliente.CodTipEnt = 'C')) " & _
                "AND ((PTs.CodForNcd IS NULL OR PTs.CodForNcd = '') OR (NOT PTs.CodForNcd IS NULL AND PTs.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) "
    End If

    ' BDSelect runs the chosen statement and returns a DataSet whose first table holds the joined
    ' rows.
    DsPT = Me.Funcoes.BDSelect(SqlCmd)

    Using DsPT
      ' A result with no tables is skipped, which leaves the list empty and all counters at zero.
      If DsPT.Tables.Count <> 0 Then
        Try
          ' Reads the stored request parameters once, only when at least one row needs them.
          If DsPT.Tables(0).Rows.Count <> 0 Then ParamPedidos = Me.Propriedades.PedidosManParam
          For Each RowPT In DsPT.Tables(0).Rows
            ' Each item is keyed by UltPedTrb, converted to Integer, rather than by NroPedTrb.
            PedidosManObjListView = New PedidosManObjListView With {.NroPedido = CInt(RowPT("UltPedTrb"))}
            'Funcionário
            If Me.PedidosManReg.Funcionario = PedidosManReg.Campo.Codigo Or Me.PedidosManReg.Funcionario = PedidosManReg.Campo.CodigoDescricao Then
              ' Codigo shows only the code, Descricao only the name, and CodigoDescricao the code
              ' first; the next block then appends " - " and the name. For example, code "F01" and
              ' name "Ana" give "F01 - Ana". A null or empty name leaves the code alone.
              PedidosManObjListView.Funcionario = If(Not RowPT.IsNull("CodFunCnr") AndAlso RowPT("CodFunCnr") <> "", RowPT("CodFunCnr"), "")
            End If
            ' For Descricao alone the field is still empty here, so the name becomes the whole
            ' value without a separator.
            If Me.PedidosManReg.Funcionario = PedidosManReg.Campo.Descricao Or Me.PedidosManReg.Funcionario = PedidosManReg.Campo.CodigoDescricao Then
              If Not RowPT.IsNull("NomePT") AndAlso RowPT("NomePT") <> "" Then
                PedidosManObjListView.Funcionario = If(String.IsNullOrEmpty(PedidosManObjListView.Funcionario), RowPT("NomePT"), PedidosManObjListView.Funcionario & " - " & RowPT("NomePT"))
              End If
            End If
            'Titulo
            PedidosManObjListView.Titulo = If(Not RowPT.IsNull("DscPedTrb") AndAlso RowPT("DscPedTrb") <> "", RowPT("DscPedTrb"), "")
            'Data Pedido
            PedidosManObjListView.DatPedido = CDate(If(Not RowPT.IsNull("DatNcsPed"), RowPT("DatNcsPed"), ""))
            'Objecto
            PedidosManObjListView.CodObjeto = If(Not RowPT.IsNull("CodObjeto"), RowPT("CodObjeto"), "")
            ' The plain code is kept in CodObjeto above, whatever the display setting, so later
            ' code can use it even when only the description is shown.
            If Me.PedidosManReg.Objecto = PedidosManReg.Campo.Codigo Or Me.PedidosManReg.Objecto = PedidosManReg.Campo.CodigoDescricao Then
              PedidosManObjListView.Objecto = If(Not RowPT.IsNull("CodObjeto") AndAlso RowPT("CodObjeto") <> "", RowPT("CodObjeto"), "")
            End If
            If Me.PedidosManReg.Objecto = PedidosManReg.Campo.Descricao Or Me.PedidosManReg.Objecto = PedidosManReg.Campo.CodigoDescricao Then
              If Not RowPT.IsNull("DscObjeto") AndAlso RowPT("DscObjeto") <> "" Then
                PedidosManObjListView.Objecto = If(String.IsNullOrEmpty(PedidosManObjListView.Objecto), RowPT("DscObjeto"), PedidosManObjListView.Objecto & " - " & RowPT("DscObjeto"))
              End If
            End If
            'Criticidade do Objecto
            PedidosManObjListView.ObjectoCriticidade = ""
            ' Criticality codes 0 to 3 map to the four criticality labels in order; any other
            ' value, or null, leaves the label empty.
            If Not RowPT.IsNull("CodCriade") AndAlso RowPT("CodCriade") = 0 Then
              PedidosManObjListView.ObjectoCriticidade = PedidosManParam.ObjCriticidade01
            ElseIf Not RowPT.IsNull("CodCriade") AndAlso RowPT("CodCriade") = 1 Then
              PedidosManObjListView.ObjectoCriticidade = PedidosManParam.ObjCriticidade02
            ElseIf Not RowPT.IsNull("CodCriade") AndAlso RowPT("CodCriade") = 2 Then
              PedidosManObjListView.ObjectoCriticidade = PedidosManParam.ObjCriticidade03
            ElseIf Not RowPT.IsNull("CodCriade") AndAlso RowPT("CodCriade") = 3 Then
              PedidosManObjListView.ObjectoCriticidade = PedidosManParam.ObjCriticidade04
            End If
            'Sistema
            PedidosManObjListView.CodSistem = If(Not RowPT.IsNull("CodSistem"), RowPT("CodSistem"), "")
            'Entidade
            PedidosManObjListView.FlgTipEnt = If(Not RowPT.IsNull("FlgTipEnt"), RowPT("FlgTipEnt"), "")
            ' Cost centre and client codes are stored raw for every row, separate from the
            ' formatted Entidade column.
            PedidosManObjListView.CodCenCst = If(Not RowPT.IsNull("CodCenCst"), RowPT("CodCenCst"), "")
            PedidosManObjListView.CodCliNte = If(Not RowPT.IsNull("CodCliNte"), RowPT("CodCliNte"), "")
            If Me.PedidosManReg.Entidade = PedidosManReg.Campo.Codigo Or Me.PedidosManReg.Entidade = PedidosManReg.Campo.CodigoDescricao Then
              ' FlgTipEnt decides which code is shown: "I" (compared in upper case) uses the cost
              ' centre and "E" uses the client; any other flag leaves Entidade unset.
              If Not RowPT.IsNull("FlgTipEnt") AndAlso RowPT("FlgTipEnt").ToString.ToUpper = "I" Then
                PedidosManObjListView.Entidade = If(Not RowPT.IsNull("CodCenCst") AndAlso RowPT("CodCenCst") <> "", RowPT("CodCenCst"), "")
              ElseIf Not RowPT.IsNull("FlgTipEnt") AndAlso RowPT("FlgTipEnt").ToString.ToUpper = "E" Then
                PedidosManObjListView.Entidade = If(Not RowPT.IsNull("CodCliNte") AndAlso RowPT("CodCliNte") <> "", RowPT("CodCliNte"), "")
              End If
            End If
            If Me.PedidosManReg.Entidade = PedidosManReg.Campo.Descricao Or Me.PedidosManReg.Entidade = PedidosManReg.Campo.CodigoDescricao Then
              If Not RowPT.IsNull("FlgTipEnt") AndAlso RowPT("FlgTipEnt").ToString.ToUpper = "I" Then
                ' For internal entities the description comes from DscParam.DscCentroCusto for
                ' this row and language, and is appended with &=. The flag passed tells it whether
                ' a code is already present in the field.
                PedidosManObjListView.Entidade &= DscParam.DscCentroCusto(RowPT, Idioma, Not String.IsNullOrEmpty(PedidosManObjListView.Entidade))
              ElseIf Not RowPT.IsNull("FlgTipEnt") AndAlso RowPT("FlgTipEnt").ToString.ToUpper = "E" AndAlso Not RowPT.IsNull("NomCliente") AndAlso RowPT("NomCliente") <> "" Then
                PedidosManObjListView.Entidade = If(String.IsNullOrEmpty(PedidosManObjListView.Entidade), RowPT("NomCliente"), PedidosManObjListView.Entidade & " - " & RowPT("NomCliente"))
              End If
            End If
            'Função
            If Me.PedidosManReg.Funcao = PedidosManReg.Campo.Codigo Or Me.PedidosManReg.Funcao = PedidosManReg.Campo.CodigoDescricao Then
              ' FlgTipSol works like FlgTipEnt: "I" shows the specialty (CodEspCld or DscEspCld)
              ' and "E" shows the supplier (CodForNcd or NomFornecedor).
              If Not RowPT.IsNull("FlgTipSol") AndAlso RowPT("FlgTipSol").ToString.ToUpper = "I" Then
                PedidosManObjListView.Funcao = If(Not RowPT.IsNull("CodEspCld") AndAlso RowPT("CodEspCld") <> "", RowPT("CodEspCld"), "")
              ElseIf Not RowPT.IsNull("FlgTipSol") AndAlso RowPT("FlgTipSol").ToString.ToUpper = "E" Then
                PedidosManObjListView.Funcao = If(Not RowPT.IsNull("CodForNcd") AndAlso RowPT("CodForNcd") <> "", RowPT("CodForNcd"), "")
              End If
            End If
            If Me.PedidosManReg.Funcao = PedidosManReg.Campo.Descricao Or Me.PedidosManReg.Funcao = PedidosManReg.Campo.CodigoDescricao Then
              If Not RowPT.IsNull("FlgTipSol") AndAlso RowPT("FlgTipSol").ToString.ToUpper = "I" Then
                If Not RowPT.IsNull("DscEspCld") AndAlso RowPT("DscEspCld") <> "" Then
                  PedidosManObjListView.Funcao = If(String.IsNullOrEmpty(PedidosManObjListView.Funcao), RowPT("DscEspCld"), PedidosManObjListView.Funcao & " - " & RowPT("DscEspCld"))
                End If
              ElseIf Not RowPT.IsNull("FlgTipSol") AndAlso RowPT("FlgTipSol").ToString.ToUpper = "E" Then
                If Not RowPT.IsNull("NomFornecedor") AndAlso RowPT("NomFornecedor") <> "" Then
                  PedidosManObjListView.Funcao = If(String.IsNullOrEmpty(PedidosManObjListView.Funcao), RowPT("NomFornecedor"), PedidosManObjListView.Funcao & " - " & RowPT("NomFornecedor"))
                End If
              End If
            End If
            'Interventor
            If Me.PedidosManReg.Interventor = PedidosManReg.Campo.Codigo Or Me.PedidosManReg.Interventor = PedidosManReg.Campo.CodigoDescricao Then
              ' The assigned employee comes from the FuncPT1 alias, which joins CodFunDes; the
              ' requester uses the FuncPT alias, which joins CodFunCnr.
              PedidosManObjListView.Interventor = If(Not RowPT.IsNull("CodFunDes") AndAlso RowPT("CodFunDes") <> "", RowPT("CodFunDes"), "")
            End If
            If Me.PedidosManReg.Interventor = PedidosManReg.Campo.Descricao Or Me.PedidosManReg.Interventor = PedidosManReg.Campo.CodigoDescricao Then
              If Not RowPT.IsNull("NomePT1") AndAlso RowPT("NomePT1") <> "" Then
                PedidosManObjListView.Interventor = If(String.IsNullOrEmpty(PedidosManObjListView.Interventor), RowPT("NomePT1"), PedidosManObjListView.Interventor & " - " & RowPT("NomePT1"))
              End If
            End If
            'Urgencia
            GrauUrgencia = If(Not RowPT.IsNull("PriPedTrb"), RowPT("PriPedTrb"), 3)
            ' The fourth urgency label is the default, used when the priority is null or falls
            ' outside 0 to 3.
            PedidosManObjListView.GrauUrgencia = ParamPedidos.GrauUrgencia04
            If Not RowPT.IsNull("PriPedTrb") Then
              ' Priority 0, 1 and 2 each set both an urgency label and an hour budget: emergency,
              ' urgent and normal. Priority 3 sets only the label.
              Select Case RowPT("PriPedTrb")
                Case 0
                  TotalHorasPrevistos = ParamPedidos.PedidosEmergentes
                  PedidosManObjListView.GrauUrgencia = ParamPedidos.GrauUrgencia01
                Case 1
                  TotalHorasPrevistos = ParamPedidos.PedidosUrgentes
                  PedidosManObjListView.GrauUrgencia = ParamPedidos.GrauUrgencia02
                Case 2
                  TotalHorasPrevistos = ParamPedidos.PedidosNormais
                  PedidosManObjListView.GrauUrgencia = ParamPedidos.GrauUrgencia03
                Case 3
                  PedidosManObjListView.GrauUrgencia = ParamPedidos.GrauUrgencia04
              End Select
            End If
            'Estado
            PedidosManObjListView.Estado = If(Not RowPT.IsNull("StaPedTrb"), RowPT("StaPedTrb").ToString.ToUpper, "")
            If Not RowPT.IsNull("StaPedTrb") Then
              ' Each status letter, compared in upper case, sets a text colour, a label from
              ' Funcoes.LoadString, an image index for the list and one counter in TotPedidos.
              ' Rejected, attended and concluded requests are drawn in gray. An unknown letter
              ' keeps Estado but sets no image and counts nothing.
              Select Case RowPT("StaPedTrb").ToString.ToUpper
                Case "P"
                  PedidosManObjListView.Cor = SystemColors.WindowText
                  PedidosManObjListView.EstadoPedido = Funcoes.LoadString("F1668")
                  PedidosManObjListView.Imagem = 0
                  TotPedidos.NroPendentes += 1
                Case "O"
                  PedidosManObjListView.Cor = SystemColors.WindowText
                  PedidosManObjListView.EstadoPedido = Funcoes.LoadString("F2215")
                  PedidosManObjListView.Imagem = 8
                  TotPedidos.NroOrcamentados += 1
                Case "A"
                  PedidosManObjListView.Cor = SystemColors.WindowText
                  PedidosManObjListView.EstadoPedido = Funcoes.LoadString("F1669")
                  'Aprovados
                  If GrauUrgencia = 3 Then
                    PedidosManObjListView.Imagem = 1 'Dentro Prazo
                    TotPedidos.NroAprovadosDentroPrazo += 1
                  Else
                    ' Deadline bands use the hour budget from the request date. For example, with
                    ' a 24-hour budget a request is within the deadline (image 1) until 19.2
                    ' hours, close to the deadline (image 2) up to 24 hours, and overdue (image 3)
                    ' after that.
                    If Now <= PedidosManObjListView.DatPedido.AddHours(TotalHorasPrevistos * 0.8) Then
                      PedidosManObjListView.Imagem = 1 'Dentro Prazo
                      TotPedidos.NroAprovadosDentroPrazo += 1
                    ElseIf Now > PedidosManObjListView.DatPedido.AddHours(TotalHorasPrevistos * 0.8) And Now <= PedidosManObjListView.DatPedido.AddHours(TotalHorasPrevistos) Then
                      PedidosManObjListView.Imagem = 2 'Terminar Prazo
                      TotPedidos.NroAprovadosTerminarPrazo += 1
                    Else
                      PedidosManObjListView.Imagem = 3 'Fora Prazo
                      TotPedidos.NroAprovadosForaPrazo += 1
                    End If
                  End If
                Case "N"
                  PedidosManObjListView.Cor = Color.Gray
                  PedidosManObjListView.EstadoPedido = Funcoes.LoadString("F1670")
                  PedidosManObjListView.Imagem = 4
                  TotPedidos.NroRejeitados += 1
                Case "E"
                  PedidosManObjListView.Cor = SystemColors.WindowText
                  PedidosManObjListView.EstadoPedido = Funcoes.LoadString("F1671")
                  PedidosManObjListView.Imagem = 5
                  TotPedidos.NroAtendimento += 1
                Case "T"
                  PedidosManObjListView.Cor = Color.Gray
                  PedidosManObjListView.EstadoPedido = Funcoes.LoadString("F1672")
                  PedidosManObjListView.Imagem = 6
                  TotPedidos.NroAtendidos += 1
                Case "H"
                  PedidosManObjListView.Cor = Color.Gray
                  PedidosManObjListView.EstadoPedido = Funcoes.LoadString("F1673")
                  PedidosManObjListView.Imagem = 7
                  TotPedidos.NroConcluidos += 1
              End Select
            End If
            'Pedidos Concluidos
            PedidosManObjListView.DatPedidoConclu = If(Not RowPT.IsNull("DatConClu"), New Date?(CDate(RowPT("DatConClu"))), Nothing)
            ' An unavailability value is shown only for concluded requests whose unavailability
            ' flag is set and whose time value is present; otherwise the field is Nothing.
            PedidosManObjListView.Indisponibilidade = If(PedidosManObjListView.DatPedidoConclu IsNot Nothing AndAlso Not RowPT.IsNull("FlgIndAct") AndAlso RowPT("FlgIndAct") AndAlso Not RowPT.IsNull("ValTmpInd"), RowPT("ValTmpInd"), Nothing)
            ' Runs only for the settings that select the query with calibration columns, since
            ' CodOrdClb and DscOrdClb exist only there.
            If Me.PedidosManReg.OT = PedidosManReg.Campo.Codigo Or Me.PedidosManReg.OT = PedidosManReg.Campo.CodigoDescricao Then
              PedidosManObjListView.OT = If(Not RowPT.IsNull("CodOrdClb") AndAlso RowPT("CodOrdClb") <> "", RowPT("CodOrdClb"), "")
            End If
            If Me.PedidosManReg.OT = PedidosManReg.Campo.Descricao Or Me.PedidosManReg.OT = PedidosManReg.Campo.CodigoDescricao Then
              If Not RowPT.IsNull("DscOrdClb") AndAlso RowPT("DscOrdClb") <> "" Then
                PedidosManObjListView.OT = If(String.IsNullOrEmpty(PedidosManObjListView.OT), RowPT("DscOrdClb"), PedidosManObjListView.OT & " - " & RowPT("DscOrdClb"))
              End If
            End If
            If Me.PedidosManReg.OTResponsavel = PedidosManReg.Campo.Codigo Or Me.PedidosManReg.OTResponsavel = PedidosManReg.Campo.CodigoDescricao Then
              PedidosManObjListView.OTResponsavel = If(Not RowPT.IsNull("CodFunOT") AndAlso RowPT("CodFunOT") <> "", RowPT("CodFunOT"), "")
            End If
            If Me.PedidosManReg.OTResponsavel = PedidosManReg.Campo.Descricao Or Me.PedidosManReg.OTResponsavel = PedidosManReg.Campo.CodigoDescricao Then
              If Not RowPT.IsNull("NomeOT") AndAlso RowPT("NomeOT") <> "" Then
                PedidosManObjListView.OTResponsavel = If(String.IsNullOrEmpty(PedidosManObjListView.OTResponsavel), RowPT("NomeOT"), PedidosManObjListView.OTResponsavel & " - " & RowPT("NomeOT"))
              End If
            End If
            If Me.PedidosManReg.OTData Then
              ' The order date depends on the order status: "PR" shows the planned date DatProClb,
              ' "EM", "TM" and "HI" show the start date DatIniClb, and any other status leaves the
              ' date unset.
              If Not RowPT.IsNull("StaOrdClb") AndAlso RowPT("StaOrdClb").ToString.ToUpper = "PR" Then
                PedidosManObjListView.OTData = If(Not RowPT.IsNull("DatProClb"), New Date?(CDate(RowPT("DatProClb"))), Nothing)
              ElseIf Not RowPT.IsNull("StaOrdClb") AndAlso (RowPT("StaOrdClb").ToString.ToUpper = "EM" Or RowPT("StaOrdClb").ToString.ToUpper = "TM" Or RowPT("StaOrdClb").ToString.ToUpper = "HI") Then
                PedidosManObjListView.OTData = If(Not RowPT.IsNull("DatIniClb"), New Date?(CDate(RowPT("DatIniClb"))), Nothing)
              End If
            End If
            ' A new-request flag counts toward NovosPedidos only when the status is not "O".
            ' FlgBakMsg marks the item as new without counting it, and is checked only when the
            ' first condition fails.
            If Not RowPT.IsNull("FlgNovoPt") AndAlso CBool(RowPT("FlgNovoPt")) AndAlso PedidosManObjListView.Estado <> "O" Then
              TotPedidos.NovosPedidos += 1
              PedidosManObjListView.Novo = True
            ElseIf Not RowPT.IsNull("FlgBakMsg") AndAlso CBool(RowPT("FlgBakMsg")) Then
              PedidosManObjListView.Novo = True
            End If

            ' Items are added in query order; the query has no ORDER BY clause, so sorting is left
            ' to the list.
            Pedidos.Add(PedidosManObjListView)
          Next
        Catch ex As Exception
          ' Any failure while mapping rows stops the loop and shows the message in the product's
          ' error dialog. Items and counts added before the failing row stay in place.
          Dim Erro As New Erro With {.Produto = Principal.Produto}
          Erro.CodErro.Text = ex.Message
          Erro.ShowDialog()
        End Try
      End If
      ' Empties the DataSet before the Using block disposes it.
      DsPT.Clear()
    End Using

    If Me.Propriedades.MotorBD = "JET" Then
      ' Reuses the same statement, narrowed to new requests, for CarregarPedidosLista. Jet
      ' compares the flag with True while SQL Server uses 1. For any other engine value the call
      ' is skipped.
      CarregarPedidosLista(SqlCmd & "AND FlgNovoPt = True")
    ElseIf Me.Propriedades.MotorBD = "SQL" Then
      CarregarPedidosLista(SqlCmd & "AND FlgNovoPt = 1")
    End If

  End Sub

End Class
