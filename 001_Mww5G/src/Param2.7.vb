' Fills the form's shared list view LVParam with rows from database queries: causes, causes linked
' to an object type, cost-centre characteristics, warehouses and payment conditions. It also
' counts new work and purchase requests for a status label. Each loader detaches the sorter, runs
' one SELECT through Funções.BDSelect and builds ListViewItems in a local list, adding them with a
' single AddRange. It then reattaches CSParam, sorts, sets the sort icon, writes a localized item
' count to StatusLabel and resizes the columns with Funções.RedimListView.
Option Explicit On
Imports ObsaRen

Partial Public Class Param2

  Inherits System.Windows.Forms.Form

#Region "CarregarCausas"
  ''' <summary>
  ''' Condicao is appended verbatim after "FROM Causas", so it must be empty or begin with a full
  ''' clause such as WHERE or ORDER BY.
  ''' </summary>
  Public Sub CarregarCausas(ByVal Condicao As String)
    Dim BDSelect As String = String.Empty
    Dim ListViewItem As System.Windows.Forms.ListViewItem
    Dim ListaItens As New Collections.Generic.List(Of System.Windows.Forms.ListViewItem)

    LVParam.Items.Clear()
    ' With no sorter attached, each added item is not re-sorted; CSParam is reattached once all
    ' rows are in.
    LVParam.ListViewItemSorter = Nothing 'Retira a ordenação
    LVParam.BeginUpdate()
    Me.StatusLabel.Text = ""
    ' Lets the cleared status label repaint before the query, which may take a while.
    System.Windows.Forms.Application.DoEvents() 'PERMITE FAZER REFRESH AO OBJECTO STATUSLABEL 
    ' The description column depends on Idioma; DscParam.DscCausa with the row reads the same
    ' language's value back below.
    BDSelect = "SELECT CodCausa_, " & DscParam.DscCausa(Idioma) & " FROM Causas " & Condicao
    Using Causas As System.Data.DataSet = Funções.BDSelect(BDSelect)
      If Causas.Tables.Count <> 0 Then
        Try
          ' AddRange runs only after the whole loop. An exception on any row, such as CStr on a
          ' null CodCausa_, therefore leaves the list empty and shows the Erro dialog.
          For Each CausasRow As System.Data.DataRow In Causas.Tables(0).Rows
            ListViewItem = New System.Windows.Forms.ListViewItem With {
            .Text = CStr(CausasRow("CodCausa_"))
          }
            ListViewItem.SubItems.Add(DscParam.DscCausa(CausasRow, Idioma, False))
            ListaItens.Add(ListViewItem)
          Next
          LVParam.Items.AddRange(ListaItens.ToArray) 'AddRange é o mais rápido!!!
        Catch ex As Exception
          With New Erro With {.Produto = Principal.Produto}
            .CodErro.Text = ex.Message
            .ShowDialog()
          End With
        End Try
      End If
      ' Empties the DataSet's tables before the Using block disposes it.
      Causas.Clear()
    End Using
    'Ordenar por Coluna
    With LVParam
      ' Sorting and the sort icon come before EndUpdate, so the control repaints once with the
      ' final order.
      .ListViewItemSorter = CSParam 'Faça a ordenação personalizada
      .Sort()
      .SetSortIcon(CSParam.SortColumn, CSParam.Order)
      .EndUpdate()
      ' Shows the count followed by localized text, or a blank label when nothing was loaded.
      Me.StatusLabel.Text = If(.Items.Count <> 0, .Items.Count.ToString & " " & Funções.LoadString("F1622"), "")
      .Select()
      .Focus()
    End With
    Funções.RedimListView(LVParam)
  End Sub

#End Region

#Region "CarregarCausasTipoObjecto"
  ''' <summary>
  ''' Same flow as CarregarCausas, but limited to causes linked to the current TipoObjecto. The LEFT
  ''' JOIN keeps links whose cause is missing from Causas, with a null description. Condicao follows
  ''' the WHERE clause, so it must start with AND or ORDER BY, or be empty.
  ''' </summary>
  Public Sub CarregarCausasTipoObjecto(ByVal Condicao As String)
    Dim BDSelect As String = String.Empty
    Dim ListViewItem As System.Windows.Forms.ListViewItem
    Dim ListaItens As New Collections.Generic.List(Of System.Windows.Forms.ListViewItem)

    LVParam.Items.Clear()
    LVParam.ListViewItemSorter = Nothing 'Retira a ordenação
    LVParam.BeginUpdate()
    Me.StatusLabel.Text = ""
    System.Windows.Forms.Application.DoEvents() 'PERMITE FAZER REFRESH AO OBJECTO STATUSLABEL 
    ' TipoObjecto is passed through FixString before it is placed inside the quoted literal.
    BDSelect = "SELECT TipObjetoCausas.CodCausa_, " & DscParam.DscCausa(Idioma) & " FROM (TipObjetoCausas LEFT JOIN Causas ON TipObjetoCausas.CodCausa_ = Causas.CodCausa_) WHERE TipObjetoCausas.CodTipObj = '" & Funções.FixString(TipoObjecto) & "' " & Condicao
    Using Causas As System.Data.DataSet = Funções.BDSelect(BDSelect)
      If Causas.Tables.Count <> 0 Then
        Try
          For Each CausasRow As System.Data.DataRow In Causas.Tables(0).Rows
            ListViewItem = New System.Windows.Forms.ListViewItem With {
            .Text = CStr(CausasRow("CodCausa_"))
          }
            ListViewItem.SubItems.Add(DscParam.DscCausa(CausasRow, Idioma, False))
            ListaItens.Add(ListViewItem)
          Next
          LVParam.Items.AddRange(ListaItens.ToArray) 'AddRange é o mais rápido!!!
        Catch ex As Exception
          With New Erro With {.Produto = Principal.Produto}
            .CodErro.Text = ex.Message
            .ShowDialog()
          End With
        End Try
      End If
      Causas.Clear()
    End Using
    'Ordenar por Coluna
    With LVParam
      .ListViewItemSorter = CSParam 'Faça a ordenação personalizada
      .Sort()
      .SetSortIcon(CSParam.SortColumn, CSParam.Order)
      .EndUpdate()
      Me.StatusLabel.Text = If(.Items.Count <> 0, .Items.Count.ToString & " " & Funções.LoadString("F1622"), "")
      .Select()
      .Focus()
    End With
    Funções.RedimListView(LVParam)
  End Sub

#End Region

#Region "CarregarCaracteristicas"
  ''' <summary>
  ''' LVParam.Items is not cleared here, so these rows are appended to any items already present.
  ''' Rows with a null UltCarCen are skipped, and duplicate values produce duplicate items.
  ''' </summary>
  Public Sub CarregarCaracteristicas()
    Dim BDSelect As String = String.Empty
    Dim ListaItens As New Collections.Generic.List(Of System.Windows.Forms.ListViewItem)

    LVParam.ListViewItemSorter = Nothing 'Retira a ordenação
    LVParam.BeginUpdate()
    BDSelect = "SELECT UltCarCen, " & DscParam.DscCentroCustoCaract(Idioma) & " FROM FTCencusto ORDER BY UltCarCen"
    Using Tabelas As System.Data.DataSet = Funções.BDSelect(BDSelect)
      If Tabelas.Tables.Count <> 0 Then
        Try
          For Each Tabela As System.Data.DataRow In Tabelas.Tables(0).Rows
            If Not Tabela.IsNull("UltCarCen") Then
              Dim LVItem As New System.Windows.Forms.ListViewItem
              Dim UltCarCen As Integer = CInt(Tabela("UltCarCen"))
              ' Pads the code to three digits; for example 7 becomes "007" and 123 stays "123".
              LVItem.Text = UltCarCen.ToString("000")
              With LVItem
                .SubItems.Add(DscParam.DscCentroCustoCaract(Tabela, Idioma, False))
                ListaItens.Add(LVItem)
              End With
            End If
          Next
          LVParam.Items.AddRange(ListaItens.ToArray) 'AddRange é o mais rápido!!!
        Catch err As Exception
          With New Erro With {.Produto = Principal.Produto}
            .CodErro.Text = err.Message
            .ShowDialog()
          End With
        End Try
      End If
      Tabelas.Clear()
    End Using
    'Ordenar por Coluna
    With LVParam
      .ListViewItemSorter = CSParam 'Faça a ordenação personalizada
      .Sort()
      .SetSortIcon(CSParam.SortColumn, CSParam.Order)
      .EndUpdate()
      ' Uses a different localized suffix from the cause loaders.
      Me.StatusLabel.Text = If(.Items.Count <> 0, .Items.Count.ToString & " " & Funções.LoadString("F0623"), "")
      .Select()
      .Focus()
    End With
    Funções.RedimListView(LVParam)
  End Sub

#End Region

#Region "CarregarArmazens"
  ''' <summary>
  ''' Loads every warehouse and marks each as accessible or not for the current user. It also
  ''' rebuilds CondImprimir as an OR filter over the accessible codes, but only outside
  ''' Parametrização mode.
  ''' </summary>
  Public Sub CarregarArmazens()
    Dim ListaCodigo As New List(Of String)
    Dim BDSelect As String = String.Empty
    Dim ListaItens As New List(Of System.Windows.Forms.ListViewItem)
    Dim FlgAcesso As Boolean = False
    LVParam.ListViewItemSorter = Nothing
    ' Reset first, because the loop below appends to this field.
    CondImprimir = ""

    ' User CYBEREN skips the access lookup and is treated as having access to every active
    ' warehouse.
    If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
      BDSelect = "SELECT CodRotAcs FROM AcessosArz WHERE CodUser__ = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'"
      Using Armazens As System.Data.DataSet = Funções.BDSelect(BDSelect)
        If Armazens.Tables.Count <> 0 Then
          ' Errors here are swallowed, so a partly read list simply marks fewer warehouses as
          ' accessible.
          Try
            For Each ArmazemRow As System.Data.DataRow In Armazens.Tables(0).Rows
              If Not ArmazemRow.IsNull("CodRotAcs") Then
                ' Stored access codes are decrypted so they can be compared directly with
                ' CodArmaze below.
                ListaCodigo.Add(Funções.Desencriptar(CStr(ArmazemRow("CodRotAcs"))))
              End If
            Next
          Catch ex As Exception
          End Try
        End If
        Armazens.Clear()
      End Using
    End If

    BDSelect = "SELECT CodArmaze, DscArmaze, FlgActivo FROM Armazem ORDER BY CodArmaze"
    Using Armazens As System.Data.DataSet = Funções.BDSelect(BDSelect)
      If Armazens.Tables.Count <> 0 Then
        Try
          For Each ArmazemRow As System.Data.DataRow In Armazens.Tables(0).Rows
            Dim ListViewItem As New System.Windows.Forms.ListViewItem With {
                  .Text = CStr(If(ArmazemRow.IsNull("CodArmaze"), "", ArmazemRow("CodArmaze")))
                }
            ListViewItem.SubItems.Add(If(ArmazemRow.IsNull("DscArmaze"), "", ArmazemRow("DscArmaze")))
            ' A warehouse is accessible only if it is active and either the user is CYBEREN or its
            ' code is in ListaCodigo. An inactive or null-flagged warehouse is never accessible.
            If Not ArmazemRow.IsNull("FlgActivo") AndAlso CBool(ArmazemRow("FlgActivo")) Then
              FlgAcesso = Principal.Utilizador.CodFuncionario = "CYBEREN" OrElse ListaCodigo.FirstOrDefault(Function(x) x = ListViewItem.Text) IsNot Nothing
            Else
              FlgAcesso = False
            End If
            ' Image 19 with normal text marks an accessible warehouse; image 20 with gray text
            ' marks an inaccessible one.
            ListViewItem.ImageIndex = If(FlgAcesso, 19, 20)
            ListViewItem.ForeColor = If(FlgAcesso, System.Drawing.SystemColors.ControlText, System.Drawing.Color.Gray)
            ' This reduces to Parametrização Or FlgAcesso: every warehouse is listed in
            ' Parametrização mode, otherwise only accessible ones.
            If Parametrização Or (Not Parametrização And FlgAcesso) Then
              ListaItens.Add(ListViewItem)
              If Not Parametrização And FlgAcesso Then
                ' For codes A1 and B2 this builds "({Armazem.CodArmaze} = 'A1' OR
                ' {Armazem.CodArmaze} = 'B2' ", which is closed below.
                CondImprimir &= If(CondImprimir = "", "(", "OR ") & "{Armazem.CodArmaze} = '" & Funções.FixString(ListViewItem.Text) & "' "
              End If
            End If
          Next
          LVParam.Items.AddRange(ListaItens.ToArray) 'AddRange é o mais rápido!!!
        Catch ex As Exception
          With New Erro With {.Produto = Principal.Produto}
            .CodErro.Text = ex.Message
            .ShowDialog()
          End With
        End Try
      End If
      Armazens.Clear()
    End Using

    ListaCodigo.Clear()
    ' Trims the trailing space and closes the parenthesis. The field stays empty in Parametrização
    ' mode or when no warehouse is accessible.
    If CondImprimir <> "" Then
      CondImprimir = CondImprimir.Trim & ")"
    End If
    'Ordenar por Coluna
    With LVParam
      .ListViewItemSorter = CSParam 'Faça a ordenação personalizada
      .Sort()
      .SetSortIcon(CSParam.SortColumn, CSParam.Order)
      Me.StatusLabel.Text = If(.Items.Count <> 0, .Items.Count.ToString & " " & Funções.LoadString("F1941"), "")
      .Select()
      .Focus()
    End With
    Funções.RedimListView(LVParam)
  End Sub

#End Region

#Region "CarregarCondPagamento"
  ''' <summary>
  ''' Null codes or descriptions become empty strings, so no row fails the cast; items are appended
  ''' without clearing LVParam.
  ''' </summary>
  Public Sub CarregarCondPagamento()
    Dim BDSelect As String = String.Empty
    Dim ListaItens As New Collections.Generic.List(Of System.Windows.Forms.ListViewItem)

    LVParam.ListViewItemSorter = Nothing
    BDSelect = "SELECT CodCndPag, DscCndPag FROM CondPag ORDER BY CodCndPag"
    Using CndPag As System.Data.DataSet = Funções.BDSelect(BDSelect)
      If CndPag.Tables.Count <> 0 Then
        Try
          For Each CndPagRow As System.Data.DataRow In CndPag.Tables(0).Rows
            Dim ListViewItem As New System.Windows.Forms.ListViewItem With {
                  .Text = CStr(If(CndPagRow.IsNull("CodCndPag"), "", CndPagRow("CodCndPag")))
                }
            ListViewItem.SubItems.Add(If(CndPagRow.IsNull("DscCndPag"), "", CndPagRow("DscCndPag")))
            ListaItens.Add(ListViewItem)
          Next
          LVParam.Items.AddRange(ListaItens.ToArray) 'AddRange é o mais rápido!!!
        Catch ex As Exception
          With New Erro With {.Produto = Principal.Produto}
            .CodErro.Text = ex.Message
            .ShowDialog()
          End With
        End Try
      End If
      CndPag.Clear()
    End Using
    'Ordenar por Coluna
    With LVParam
      .ListViewItemSorter = CSParam 'Faça a ordenação personalizada
      .Sort()
      .SetSortIcon(CSParam.SortColumn, CSParam.Order)
      Me.StatusLabel.Text = If(.Items.Count <> 0, .Items.Count.ToString & " " & Funções.LoadString("F2661"), "")
      .Select()
      .Focus()
    End With
    Funções.RedimListView(LVParam)
  End Sub

#End Region

#Region "Novos Pedidos"
  ''' <summary>
  ''' Counts requests in PTs with status A or E that are still flagged as new, and shows the number
  ''' in SLNovosPedidos.
  ''' </summary>
  Public Sub ActualizarNovosPedidos()
    Dim BDSelect As String = String.Empty
    Dim Condicao As String = String.Empty
    Dim Contador As Integer = 0

    ' JET compares the flag with True and SQL with 1. For any other engine Condicao stays empty,
    ' so every A or E request is counted.
    If Propriedades.MotorBD = "JET" Then
      Condicao = "AND FlgNovoPt = True "
    ElseIf Propriedades.MotorBD = "SQL" Then
      Condicao = "AND FlgNovoPt = 1 "
    End If
    BDSelect = "SELECT NroPedTrb FROM PTs WHERE (StaPedTrb = 'A' OR StaPedTrb = 'E') " & Condicao
    Using Tabelas As System.Data.DataSet = Funções.BDSelect(BDSelect)
      If Tabelas.Tables.Count <> 0 Then
        ' Only the row count is used; the NroPedTrb values themselves are ignored.
        Contador = Tabelas.Tables(0).Rows.Count
      End If
      Tabelas.Clear()
    End Using

    SLNovosPedidos.Text = If(Contador = 0, "", Contador & " " & Funções.LoadString("F1675"))
  End Sub

  ''' <summary>
  ''' Counts purchase requests flagged as new. PedCompraAprovados chooses between approved statuses
  ''' A/E and pending status P.
  ''' </summary>
  Public Sub ActualizarNovosPedidosCompra()
    Dim BDSelect As String = String.Empty
    Dim Condicao As String = String.Empty
    Dim Contador As Integer = 0

    If Propriedades.MotorBD = "JET" Then
      Condicao = "WHERE FlgNovoPt = True "
    ElseIf Propriedades.MotorBD = "SQL" Then
      Condicao = "WHERE FlgNovoPt = 1 "
    End If
    BDSelect = "SELECT NroReqCmp FROM ReqCompra " & Condicao & If(PedCompraAprovados, "AND (StaPedTrb = 'A' OR StaPedTrb = 'E')", "AND StaPedTrb = 'P'")
    Using Tabelas As System.Data.DataSet = Funções.BDSelect(BDSelect)
      If Tabelas.Tables.Count <> 0 Then
        Contador = Tabelas.Tables(0).Rows.Count
      End If
      Tabelas.Clear()
    End Using

    ' The label is blank for zero; otherwise it shows the count followed by its own localized
    ' suffix.
    SLNovosPedidos.Text = If(Contador = 0, "", Contador & " " & Funções.LoadString("F3276"))
  End Sub

#End Region

End Class
