' Loads the movement type shown on the form, locks the imputation controls, manages the list of
' attached documents and writes the register back to the Cadap table. There are two save paths:
' GravarRegisto for a full register and GravarDocItemCusto for an item under a cost document. Both
' validate first and update the Cadap row keyed by CodReg. They then call GravarDocumentos to sync
' LinksCadap with LVDocumentos and ActualizarValorItemCusto for the item values. Next they copy
' the saved values into the list that opened the form, and run the order follow-up when
' CodIntEncomenda is not -1. Finally they queue an InputIndicador for the background cost
' indicator worker; form state such as CodReg, CodIntDocCusto, RegMoeda, RegCentroCusto and
' RegCliente is read by both save paths at call time.
Imports ObsaRen
Imports Mww5G.Principal

Partial Public Class RegOutro
  Inherits Form

  ''' <summary>
  ''' Resolves the movement type whose code is kept in CodDocCusto.Tag. The code is copied into
  ''' RegTipoDocumento and the record is filled by Parametros.CarregarTipoDocumento. The code from
  ''' the loaded record is then written back to the Tag, which GravarRegisto later saves as
  ''' CodTipMov.
  ''' </summary>
  Public Sub CarregarTipoDocumento()
    With RegTipoDocumento
      .CodTipoDocumento = CodDocCusto.Tag
      'CARREGAR O TIPO DO MOVIMENTO (CADTM)
      Parametros.CarregarTipoDocumento(RegTipoDocumento)
      'MOSTRAR CODIGO DO MOVIMENTO OU OUTRO TEXTO
      CodDocCusto.Tag = .CodTipoDocumento
      ' The marker "<-->" is shown as is, since uppercasing leaves it unchanged; any other record
      ' shows its code in upper case.
      If .Texto = "<-->" Then CodDocCusto.Text = .Texto.ToUpper Else CodDocCusto.Text = .CodTipoDocumento.ToUpper
      'MOSTRAR TEXTO DE REFERENCIA 01 OU TEXTO REFERENCIA
      LBRef01.Text = If(.TxtRef01 <> "", .TxtRef01 & ":", Funções.LoadString("F0087") & ":")
      'MOSTRAR TEXTO DE REFERENCIA 02 OU TEXTO REFERENCIA
      LBRef02.Text = If(.TxtRef02 <> "", .TxtRef02 & ":", Funções.LoadString("F0088") & ":")
      ' In edit mode only, VerificarDocumentoCusto runs after the type is loaded, so it sees the
      ' updated RegTipoDocumento.
      If Alterar = True Then VerificarDocumentoCusto()
    End With
  End Sub

  ''' <summary>
  ''' Locks the OT, Objecto and CenCusto selectors together with their code fields, then reloads the
  ''' cost entity currently chosen.
  ''' </summary>
  Public Sub DesactivarImputação()
    'desactivar todos os controlos
    OT.Enabled = False : CodOT.Enabled = False
    Objecto.Enabled = False : CodObjecto.Enabled = False
    CenCusto.Enabled = False : CodCenCusto.Enabled = False
    ' "CenCusto" reloads the cost centre and "Cliente" reloads the client; any other tag reloads
    ' nothing.
    If CenCusto.Tag = "CenCusto" Then CarregarCentroCusto() Else If CenCusto.Tag = "Cliente" Then CarregarCliente()
  End Sub

  ''' <summary>
  ''' Asks for confirmation, then removes the selected attachment row from LVDocumentos only. The
  ''' database is not touched here; GravarDocumentos later deletes the links whose names are no
  ''' longer in the list.
  ''' </summary>
  Public Sub ExcluirRegistoDocumento()
    Dim X As Integer = 0
    With LVDocumentos
      ' Count is used as a Boolean, so any non-zero selection takes this branch; only the first
      ' selected item is removed.
      If .SelectedItems.Count Then
        If MsgBox(Funções.LoadString("F0668") & " " & .SelectedItems.Item(0).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
          X = .SelectedItems(0).Index
          .Items.RemoveAt(X)
          If .Items.Count Then
            ' Keeps a selection at the same position, or at the new last row when the removed row
            ' was last. For example, with 3 rows, removing index 2 leaves 2 rows, and 2 <= 2 makes
            ' X equal 1. Removing index 0 keeps X at 0, so the former second row becomes selected.
            If .Items.Count <= X Then X = .Items.Count - 1
            .Items(X).Selected = True
            .Items(X).Focused = True
          End If
          Funções.RedimListView(LVDocumentos)
          ' Enables Aplicar so the removal can be saved.
          Aplicar.Enabled = True
        End If
      Else
        MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
      End If
      ' Focus returns to the list in both branches.
      .Select() : .Focus()
    End With
  End Sub

  ''' <summary>
  ''' Saves the register as an item of a cost document by updating the existing Cadap row for CodReg
  ''' with 22 fields. It writes no type, reference, supplier or update-user fields; the user is
  ''' stamped separately by ActualizarCadapRegUtilizador. It then syncs attachments, refreshes the
  ''' selected row in RegDocCusto.ListView and queues indicators. Returns True only when validation
  ''' and the update both succeed.
  ''' </summary>
  Public Function GravarDocItemCusto() As Boolean
    ' Upper bound 21 gives 22 slots, indices 0 to 21; adding a field means raising the bound.
    Dim Parametros(21) As Functions.Param
    If ValidarDados() Then
      Parametros(0).Campo = "CodGastos" : Parametros(0).Tipo = DbType.String : Parametros(0).Valor = CodIntDocCusto
      Parametros(1).Campo = "UltCodSrv" : Parametros(1).Tipo = DbType.Double : Parametros(1).Valor = If(RegOutroItemAuto, CodRegisto.Tag, "")
      Parametros(2).Campo = "CodAptReg" : Parametros(2).Tipo = DbType.String : Parametros(2).Valor = CodRegisto.Text
      Parametros(3).Campo = "DscAptReg" : Parametros(3).Tipo = DbType.String : Parametros(3).Valor = DscRegisto.Text
      Parametros(4).Campo = "DatAptReg" : Parametros(4).Tipo = DbType.DateTime : Parametros(4).Valor = Data.DateValue
      ' Each amount is stored twice: ConverterMoedaGlobal and ConverterMoedaLocal each convert the
      ' same Tag value using RegMoeda, whose code and rate are saved in slots 20 and 21.
      Parametros(5).Campo = "ValAptReg" : Parametros(5).Tipo = DbType.Double : Parametros(5).Valor = ConverterMoedaGlobal(Custo.Tag, RegMoeda)
      Parametros(6).Campo = "ValAptRegLoc" : Parametros(6).Tipo = DbType.Double : Parametros(6).Valor = ConverterMoedaLocal(Custo.Tag, RegMoeda)
      Parametros(7).Campo = "CodTaxIva" : Parametros(7).Tipo = DbType.Double : Parametros(7).Valor = TXIVA.Text
      ' ValIvaReg takes the total from CustoTotal.Tag rather than a computed tax.
      Parametros(8).Campo = "ValIvaReg" : Parametros(8).Tipo = DbType.Double : Parametros(8).Valor = ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda)
      Parametros(9).Campo = "ValIvaRegLoc" : Parametros(9).Tipo = DbType.Double : Parametros(9).Valor = ConverterMoedaLocal(CustoTotal.Tag, RegMoeda)
      ' ValVliReg is the tax amount, cost times rate / 100. For example, Custo.Tag 200 and TXIVA
      ' "23" give 200 * 0.23 = 46 before conversion.
      Parametros(10).Campo = "ValVliReg" : Parametros(10).Tipo = DbType.Double : Parametros(10).Valor = ConverterMoedaGlobal(CDbl(Custo.Tag) * (TXIVA.Text / 100), RegMoeda)
      Parametros(11).Campo = "ValVliRegLoc" : Parametros(11).Tipo = DbType.Double : Parametros(11).Valor = ConverterMoedaLocal(CDbl(Custo.Tag) * (TXIVA.Text / 100), RegMoeda)
      ' "E" marks a client entity; "I" is used for a cost centre and also when CenCusto.Tag is
      ' neither value.
      Parametros(12).Campo = "FlgTipEnt" : Parametros(12).Tipo = DbType.String
      If CenCusto.Tag = "CenCusto" Then
        Parametros(12).Valor = "I"
      ElseIf CenCusto.Tag = "Cliente" Then
        Parametros(12).Valor = "E"
      Else
        Parametros(12).Valor = "I"
      End If
      Parametros(13).Campo = "CodOrdClb" : Parametros(13).Tipo = DbType.String : Parametros(13).Valor = CodOT.Tag
      Parametros(14).Campo = "CodObjeto" : Parametros(14).Tipo = DbType.String : Parametros(14).Valor = CodObjecto.Tag
      Parametros(15).Campo = "CodSistem" : Parametros(15).Tipo = DbType.String : Parametros(15).Valor = CodSistema
      ' For a client the cost centre code comes from the client record, so CodCenCst is filled in
      ' both cases, while CodCliNte stays empty unless the tag is "Cliente".
      Parametros(16).Campo = "CodCenCst" : Parametros(16).Tipo = DbType.String : If CenCusto.Tag = "CenCusto" Then Parametros(16).Valor = RegCentroCusto.CodCenCusto Else Parametros(16).Valor = RegCliente.CodCenCst
      Parametros(17).Campo = "CodCliNte" : Parametros(17).Tipo = DbType.String : If CenCusto.Tag = "Cliente" Then Parametros(17).Valor = RegCliente.CodCliente Else Parametros(17).Valor = ""
      Parametros(18).Campo = "CodConta_" : Parametros(18).Tipo = DbType.String : Parametros(18).Valor = CodRubrica.Tag
      Parametros(19).Campo = "ObsAptReg" : Parametros(19).Tipo = DbType.String : Parametros(19).Valor = Observações.Text
      Parametros(20).Campo = "CodMoeda_" : Parametros(20).Tipo = DbType.String : Parametros(20).Valor = RegMoeda.CodMoeda
      Parametros(21).Campo = "VlrMoeda_" : Parametros(21).Tipo = DbType.Double : Parametros(21).Valor = RegMoeda.Valor
      ' Only the row whose UltAptReg equals CodReg is updated; nothing is inserted here. The
      ' follow-up steps run only if BDActualizar reports success.
      If Funções.BDActualizar("Cadap", Parametros, "UltAptReg = " & CodReg) Then
        'actualizar o codigo de utilizador do registo
        ActualizarCadapRegUtilizador(CodReg, "U")
        'inserir os documentos carregados
        GravarDocumentos()
        'actualizar o valor dos itens de custo
        ActualizarValorItemCusto(CodReg)
        'mostrar resultado na listview
        With RegDocCusto.ListView.SelectedItems(0)
          ' Requires a row selected in RegDocCusto.ListView, since SelectedItems(0) is read
          ' without a check. Column 1 shows the formatted cost, while its Tag keeps the raw Double
          ' value.
          .Text = CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim
          .SubItems(1).Text = CDbl(Custo.Tag).ToDecimal()
          .SubItems(1).Tag = CDbl(Custo.Tag)
          .SubItems(2).Text = CDate(Data.DateValue).ToString(DateFormat)
          ' A Nothing tag becomes empty text in the column.
          If CodOT.Tag IsNot Nothing Then .SubItems(3).Text = CodOT.Tag Else .SubItems(3).Text = ""
          If CodObjecto.Tag IsNot Nothing Then .SubItems(4).Text = CodObjecto.Tag Else .SubItems(4).Text = ""
          If CodCenCusto.Tag IsNot Nothing Then .SubItems(5).Text = CodCenCusto.Tag Else .SubItems(5).Text = ""
          If CodRubrica.Tag IsNot Nothing Then .SubItems(6).Text = CodRubrica.Tag Else .SubItems(6).Text = ""
          .ImageIndex = 4
          .Selected = True : .Focused = True : .EnsureVisible()
        End With
        ' Flags the owning cost document form as changed.
        RegDocCusto.RegAlterado = True
        'caso o registo seja de uma encomenda
        If CodIntEncomenda <> -1 Then
          'actualizar o estado da encomenda
          ActualizarRecepcaoEncomenda(CodIntEncomenda, Principal.Utilizador.CodFuncionario)
          'actualizar os dados da encomenda
          ActualizarEncomenda(CodIntEncomenda)
          'verificar estado do documento de custo
          VerificarDocumentoCustoEncomenda()
        End If
        '--------------------------------------------------------------------------
        'actualizar indicadores
        Dim II As New InputIndicador
        ' The indicator year comes from the register date; the entity flag and code follow the
        ' same CenCusto.Tag rule as FlgTipEnt.
        II.Ano = CDate(Data.DateValue).Year
        II.CodObjeto = CodObjecto.Tag
        II.CodSistema = CodSistema
        If CenCusto.Tag = "CenCusto" Then
          II.FlgTipEntidade = "I"
          II.CodEntidade = RegCentroCusto.CodCenCusto
        ElseIf CenCusto.Tag = "Cliente" Then
          II.FlgTipEntidade = "E"
          II.CodEntidade = RegCliente.CodCliente
        Else
          II.FlgTipEntidade = "I"
          II.CodEntidade = RegCentroCusto.CodCenCusto
        End If
        ' Adds the entry to the shared queue. The worker is started only when idle, so a running
        ' worker is not restarted and the entry stays in InputIndCustos.
        FAguardarIndicadores.InputIndCustos.Add(II)
        If Not FAguardarIndicadores.BWIndCustos.IsBusy Then FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
        Return True
      End If
    End If
    ' Reached when validation fails or the update reports failure.
    Return False
  End Function

  ''' <summary>
  ''' Syncs the LinksCadap table with LVDocumentos. Rows whose Tag is -1 are inserted with CodReg
  ''' and the row text as the document name. Entries of Documentos that no longer appear in the list
  ''' are collected and deleted in one statement.
  ''' </summary>
  Public Sub GravarDocumentos()
    Dim Eliminados As String = String.Empty
    Dim Parametros(1) As Functions.Param
    'para documentos que já foram carregados
    For Each Item As ListViewItem In LVDocumentos.Items
      ' Rows with any other Tag are treated as already stored and skipped.
      If Item.Tag = -1 Then
        Parametros(0).Campo = "UltAptReg" : Parametros(0).Tipo = DbType.Double : Parametros(0).Valor = CodReg
        Parametros(1).Campo = "NomDocMto" : Parametros(1).Tipo = DbType.String : Parametros(1).Valor = Item.Text
        Funções.BDInserir("LinksCadap", Parametros)
      End If
    Next
    'se eliminar algum documento
    For Each CodDocumento In Documentos
      ' Builds a comma-separated list for the IN clause. For example, Documentos {5, 7, 9} with
      ' only 7 still listed gives "5, 9"; if nothing was removed the string stays empty and no
      ' DELETE is issued.
      If LVDocumentos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(Obj) Obj.Text = CodDocumento) Is Nothing Then Eliminados &= If(String.IsNullOrEmpty(Eliminados), CodDocumento, ", " & CodDocumento)
    Next
    'eliminar
    If Not String.IsNullOrEmpty(Eliminados) Then Funções.BDDelete("DELETE FROM LinksCadap WHERE UltAptDoc IN (" & Eliminados & ")")
  End Sub

  ''' <summary>
  ''' Saves a full register: validates, creates the cost document first when needed, and updates the
  ''' Cadap row for CodReg with 29 fields, including type, reference, supplier and the update user
  ''' and time. It then syncs attachments and item values and refreshes the list chosen by Me.Tag.
  ''' Returns False on failed validation, a failed licence or access check, or a failed update.
  ''' </summary>
  Public Function GravarRegisto() As Boolean
    Dim Parametros(28) As Functions.Param
    ' In the creation test below, And binds before Or. A document is created when CodIntDocCusto
    ' is empty and either Propriedades.TipoCusto is True or the module is "Custos" with TipoCusto
    ' "Item". If the licence or CST001 access check fails, the method returns before anything is
    ' written.
    If ValidarDados() = True Then
      'verificar documento de custo
      If GBDocCusto.Enabled Then VerificarDocumentoCusto()
      '--------------------------------------------------------------------------
      'caso seja custos e não existe documento é preciso primeiro inseri-lo
      If (Propriedades.TipoCusto = True Or Modulo = "Custos" And Principal.TipoCusto = "Item") AndAlso CodIntDocCusto = "" Then
        'inserir documento
        If Licenciamento.VerificarCORC(Utilizador, True) AndAlso Funções.VerificarAcesso(Utilizador, "CST001", True) Then IncluirDocCusto() : DscDocCusto.Enabled = False Else Return False
      End If
      '--------------------------------------------------------------------------
      'table -> cadap
      Parametros(0).Campo = "CodTipReg" : Parametros(0).Tipo = DbType.String : Parametros(0).Valor = "O"
      Parametros(1).Campo = "CodGastos" : Parametros(1).Tipo = DbType.String : Parametros(1).Valor = CodIntDocCusto
      Parametros(2).Campo = "CodDocCst" : Parametros(2).Tipo = DbType.String : Parametros(2).Valor = CodDocumentoCusto
      Parametros(3).Campo = "CodTipMov" : Parametros(3).Tipo = DbType.String : Parametros(3).Valor = CodDocCusto.Tag
      Parametros(4).Campo = "CodRefere" : Parametros(4).Tipo = DbType.String : Parametros(4).Valor = RefDocumento.Text
      Parametros(5).Campo = "CodForNcd" : Parametros(5).Tipo = DbType.String : Parametros(5).Valor = CodFornecedor.Tag
      Parametros(6).Campo = "UltCodSrv" : Parametros(6).Tipo = DbType.Double : Parametros(6).Valor = If(RegOutroItemAuto, CodRegisto.Tag, "")
      Parametros(7).Campo = "CodAptReg" : Parametros(7).Tipo = DbType.String : Parametros(7).Valor = CodRegisto.Text
      Parametros(8).Campo = "DscAptReg" : Parametros(8).Tipo = DbType.String : Parametros(8).Valor = DscRegisto.Text
      Parametros(9).Campo = "DatAptReg" : Parametros(9).Tipo = DbType.DateTime : Parametros(9).Valor = Data.DateValue
      Parametros(10).Campo = "ValAptReg" : Parametros(10).Tipo = DbType.Double : Parametros(10).Valor = ConverterMoedaGlobal(Custo.Tag, RegMoeda)
      Parametros(11).Campo = "ValAptRegLoc" : Parametros(11).Tipo = DbType.Double : Parametros(11).Valor = ConverterMoedaLocal(Custo.Tag, RegMoeda)
      Parametros(12).Campo = "CodTaxIva" : Parametros(12).Tipo = DbType.Double : Parametros(12).Valor = TXIVA.Text
      Parametros(13).Campo = "ValIvaReg" : Parametros(13).Tipo = DbType.Double : Parametros(13).Valor = ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda)
      Parametros(14).Campo = "ValIvaRegLoc" : Parametros(14).Tipo = DbType.Double : Parametros(14).Valor = ConverterMoedaLocal(CustoTotal.Tag, RegMoeda)
      Parametros(15).Campo = "ValVliReg" : Parametros(15).Tipo = DbType.Double : Parametros(15).Valor = ConverterMoedaGlobal(CDbl(Custo.Tag) * (TXIVA.Text / 100), RegMoeda)
      Parametros(16).Campo = "ValVliRegLoc" : Parametros(16).Tipo = DbType.Double : Parametros(16).Valor = ConverterMoedaLocal(CDbl(Custo.Tag) * (TXIVA.Text / 100), RegMoeda)
      ' Any tag other than "Cliente" yields "I", the same outcome as the three-way test in
      ' GravarDocItemCusto.
      Parametros(17).Campo = "FlgTipEnt" : Parametros(17).Tipo = DbType.String : If CenCusto.Tag = "Cliente" Then Parametros(17).Valor = "E" Else Parametros(17).Valor = "I"
      Parametros(18).Campo = "CodOrdClb" : Parametros(18).Tipo = DbType.String : Parametros(18).Valor = CodOT.Tag
      Parametros(19).Campo = "CodObjeto" : Parametros(19).Tipo = DbType.String : Parametros(19).Valor = CodObjecto.Tag
      Parametros(20).Campo = "CodSistem" : Parametros(20).Tipo = DbType.String : Parametros(20).Valor = CodSistema
      Parametros(21).Campo = "CodCenCst" : Parametros(21).Tipo = DbType.String : If CenCusto.Tag = "CenCusto" Then Parametros(21).Valor = RegCentroCusto.CodCenCusto Else Parametros(21).Valor = RegCliente.CodCenCst
      Parametros(22).Campo = "CodCliNte" : Parametros(22).Tipo = DbType.String : If CenCusto.Tag = "Cliente" Then Parametros(22).Valor = RegCliente.CodCliente Else Parametros(22).Valor = ""
      Parametros(23).Campo = "CodConta_" : Parametros(23).Tipo = DbType.String : Parametros(23).Valor = CodRubrica.Tag
      Parametros(24).Campo = "ObsAptReg" : Parametros(24).Tipo = DbType.String : Parametros(24).Valor = Observações.Text
      Parametros(25).Campo = "CodMoeda_" : Parametros(25).Tipo = DbType.String : Parametros(25).Valor = RegMoeda.CodMoeda
      Parametros(26).Campo = "VlrMoeda_" : Parametros(26).Tipo = DbType.Double : Parametros(26).Valor = RegMoeda.Valor
      ' Here the update user and time go in the same statement, instead of through
      ' ActualizarCadapRegUtilizador.
      Parametros(27).Campo = "CodUpdFun" : Parametros(27).Tipo = DbType.String : Parametros(27).Valor = Utilizador.CodFuncionario
      Parametros(28).Campo = "DatUpdFun" : Parametros(28).Tipo = DbType.DateTime : Parametros(28).Valor = Now
      '--------------------------------------------------------------------------
      If Funções.BDActualizar("Cadap", Parametros, "UltAptReg = " & CodReg) Then
        'inserir os documentos carregados
        GravarDocumentos()
        'actualizar o valor dos itens de custo
        ActualizarValorItemCusto(CodReg)
        'caso a entrada tenha sido aberta controlo custos item de custo
        If Me.Tag = "AbrirItemCusto" Then
          ' Each opener has its own column layout. The item-cost list has cost in column 2 and
          ' date in 3; RegOutros swaps them; RegOT.LV6 has only the rubric after the cost. Edit
          ' the block matching the list being changed.
          With Principal.ListView.SelectedItems(0)
            .Text = CodDocumentoCusto
            ' Line breaks in the description are flattened to spaces for this list only.
            .SubItems(1).Text = CodRegisto.Text.Trim & " - " & DscRegisto.Text.Replace(Environment.NewLine, " ").Trim
            .SubItems(2).Text = CDbl(Custo.Tag).ToDecimal()
            .SubItems(3).Text = CDate(Data.DateValue).ToString(DateFormat)
            .SubItems(4).Text = If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, "")
            .SubItems(5).Text = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")
            .SubItems(6).Text = If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, "")
            .SubItems(7).Text = If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, "")
            .ImageIndex = 24
            .Selected = True : .Focused = True : .EnsureVisible()
          End With
        End If
        'caso o registo tenha sido aberto em Outros Gatos e Rendimentos
        If Me.Tag = "AbrirRegisto" Then
          ' Reg is used as the row index in the opening list and must still point at the edited
          ' row.
          With RegOutros.ListView.Items(Reg)
            .Text = CodDocumentoCusto
            .SubItems(1).Text = CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim
            .SubItems(2).Text = CDate(Data.DateValue).ToString(DateFormat)
            .SubItems(3).Text = CDbl(Custo.Tag).ToDecimal()
            .SubItems(4).Text = If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, "")
            .SubItems(5).Text = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")
            .SubItems(6).Text = If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, "")
            .SubItems(7).Text = If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, "")
            .Selected = True : .Focused = True : .EnsureVisible()
          End With
        End If
        'caso o registo tenha sido aberto em consulta OT
        If Me.Tag = "AbrirRegistoOT" Then
          With RegOT.LV6.Items(Reg)
            .Text = CodDocumentoCusto
            .SubItems(1).Text = CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim
            .SubItems(2).Text = CDate(Data.DateValue).ToString(DateFormat)
            .SubItems(3).Text = CDbl(Custo.Tag).ToDecimal()
            .SubItems(4).Text = If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, "")
            .ImageIndex = 4
            .Selected = True : .Focused = True : .EnsureVisible()
          End With
          ' Flags the OT form as changed so it knows its list was edited.
          RegOT.RegAlterado = True
        End If
        ' ActualizarDocumentoCusto runs when Propriedades.TipoCusto is True or a cost document
        ' code is present.
        If Propriedades.TipoCusto = True Or CodIntDocCusto <> "" Then ActualizarDocumentoCusto()
        ' Records the cost document code now stored for this register.
        CodIntDocCustoBD = CodIntDocCusto
        'caso o registo seja de uma encomenda
        If CodIntEncomenda <> -1 Then
          'actualizar o estado da encomenda
          ActualizarRecepcaoEncomenda(CodIntEncomenda, Principal.Utilizador.CodFuncionario)
          'actualizar os dados da encomenda
          ActualizarEncomenda(CodIntEncomenda)
          'verificar estado do documento de custo
          VerificarDocumentoCustoEncomenda()
        End If
        'actualizar iva
        Funções.CarregarIVACadap(TXIVA)
        '--------------------------------------------------------------------------
        'actualizar o indicador de outros custos
        If Me.Tag <> "AbrirRegistoOT" Then
          ' Indicators are queued only when the form was not opened from the OT consultation;
          ' entity flag and code follow the same CenCusto.Tag rule as before.
          Dim II As New InputIndicador With {.Ano = CDate(Data.DateValue).Year, .CodObjeto = CodObjecto.Tag, .CodSistema = CodSistema}
          If CenCusto.Tag = "CenCusto" Then
            II.FlgTipEntidade = "I" : II.CodEntidade = RegCentroCusto.CodCenCusto
          ElseIf CenCusto.Tag = "Cliente" Then
            II.FlgTipEntidade = "E" : II.CodEntidade = RegCliente.CodCliente
          Else
            II.FlgTipEntidade = "I" : II.CodEntidade = RegCentroCusto.CodCenCusto
          End If
          FAguardarIndicadores.InputIndCustos.Add(II)
          If Not FAguardarIndicadores.BWIndCustos.IsBusy Then FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
        End If
        Return True
      End If
    End If
    ' Reached when validation fails or the Cadap update reports failure.
    Return False
  End Function

End Class
