' This partial form class fills controls from looked-up records, locks or unlocks the article and
' imputation fields, and saves one article cost line together with its attached documents. Each
' lookup follows the same round trip: the code is read from a control's Tag, the record is loaded,
' and the code and uppercase text are written back to Tag and Text. The Tag of CenCusto
' ("CenCusto" or "Cliente") is state shared by loading, locking and saving, and it decides whether
' the line is charged to a cost centre or a client. Saving updates the Cadap row for CodReg, then
' syncs LinksCadap, refreshes the selected row of RegDocCusto's list and queues an indicator
' recalculation on a background worker.
Imports System.ComponentModel
Imports ObsaRen
Imports ObsaRen.Functions
Imports WindowsControl.ListViewSort
Imports WindowsControl.UserTextBox

Partial Public Class RegArt
    Inherits System.Windows.Forms.Form

#Region "Declaração de constantes, variáveis e objectos"

#Region "Referências"

#End Region

#Region "Variáveis de classe"

#End Region

#Region "Registos"

#End Region

#Region "Controlos"

#End Region

#End Region

#Region "Métodos gerais"

#Region "Carregar registos"

    ''' <summary>
    ''' Loads RegOT1 from the code in CodOT.Tag. A "CenCusto" login with a code loads with type "I"
    ''' and that code, a "Cliente" login with a code loads with type "E", and any other case loads
    ''' by the current user.
    ''' </summary>
    Public Sub CarregarOT()
        With RegOT1
            .CodOT = CType(CodOT.Tag, String)
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                Funções.CarregarOT(RegOT1, "I", LoginEntidade.CodeText)
            Else
                If LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                    Funções.CarregarOT(RegOT1, "E", LoginEntidade.CodeText)
                Else
                    Funções.CarregarOT(RegOT1, Utilizador)
                End If
            End If
            ' The Tag is rewritten from RegOT1 so the control keeps the code the loader left in
            ' the record.
            CodOT.Tag = .CodOT
            CodOT.Text = .Texto.ToUpper
            ' Known two-letter states map to localized captions, and an unknown or empty state
            ' clears the label.
            Select Case .EstadoOT
                Case "PR" : EstadoOT.Text = Funções.LoadString("F0417")
                Case "EM" : EstadoOT.Text = Funções.LoadString("F0418")
                Case "TM" : EstadoOT.Text = Funções.LoadString("F0419")
                Case "HI" : EstadoOT.Text = Funções.LoadString("F2943")
                Case "NR" : EstadoOT.Text = Funções.LoadString("F2349")
                Case Else : EstadoOT.Text = ""
            End Select
            ' The Tag is set before the loader runs, which matches the Tag-first pattern of
            ' CarregarRubrica.
            CodObjecto.Tag = .CodObjecto
            CarregarObjecto()
            ' Type "I" puts the panel in cost-centre mode and type "E" in client mode.
            ' VerificarOrigem runs only when the mode really changes. In client mode the client
            ' code goes into the same CodCenCusto Tag. Any other type leaves the panel and its Tag
            ' as they were.
            If .TipoEntidade = "I" Then
                If CenCusto.Tag <> "CenCusto" Then
                    CenCusto.Tag = "CenCusto"
                    VerificarOrigem()
                End If
                CodCenCusto.Tag = .CodCenCusto
                CarregarCentroCusto()
            Else
                If .TipoEntidade = "E" Then
                    If CenCusto.Tag <> "Cliente" Then
                        CenCusto.Tag = "Cliente"
                        VerificarOrigem()
                    End If
                    CodCenCusto.Tag = .CodCliente
                    CarregarCliente()
                End If
            End If
            CodSistema = .CodSistema
        End With
        ' Buttons are rechecked only while the form is in edit mode.
        If Alterar Then VerificarBotões()
    End Sub

    ''' <summary>
    ''' Round trip from the Tag to RegRubrica and back to the Tag and the uppercase Text.
    ''' </summary>
    Public Sub CarregarRubrica()
        With RegRubrica
            .CodRubrica = CType(CodRubrica.Tag, String)
            Parametros.CarregarRubrica(RegRubrica)
            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarTipoDocumento()
        With RegTipoDocumento
            .CodTipoDocumento = CType(CodDocCusto.Tag, String)
            Parametros.CarregarTipoDocumento(RegTipoDocumento)
            CodDocCusto.Tag = .CodTipoDocumento
            ' Shows the uppercase text only when it is "<-->" and otherwise shows the code, so a
            ' type coded "fat" displays "FAT".
            CodDocCusto.Text = If(.Texto = "<-->", .Texto.ToUpper, .CodTipoDocumento.ToUpper)
            ' Each reference label uses the document type's own caption, or a localized default
            ' when that caption is empty, and always ends with a colon.
            LBRef01.Text = If(.TxtRef01 <> "", String.Concat(.TxtRef01, ":"), String.Concat(Funções.LoadString("F0087"), ":"))
            LBRef02.Text = If(.TxtRef02 <> "", String.Concat(.TxtRef02, ":"), String.Concat(Funções.LoadString("F0088"), ":"))
            If Alterar = True Then VerificarDocumentoCusto()
        End With
    End Sub

#End Region

#Region "Activar/Desactivar"

    ''' <summary>
    ''' True forces the warehouse-exit option and locks every article field. False forces direct
    ''' application and unlocks the date, time, quantity and rate. Lote and CodLote are left as they
    ''' were in the False branch.
    ''' </summary>
    Public Sub DesactivarArtigo(ByVal Bloquear As Boolean)
        If Bloquear = True Then
            OPAplDirecta.Enabled = False
            OPSaidaArmazem.Checked = True
            OPSaidaArmazem.Enabled = True
            Funcionario.Enabled = False
            CodFuncionario.Enabled = False
            Armazem.Enabled = False
            CodArmazem.Enabled = False
            Artigo.Enabled = False
            CodArtigo.Enabled = False
            Lote.Enabled = False
            CodLote.Enabled = False
            Data.Enabled = False
            Hora.Enabled = False
            Quantidade.Enabled = False
            CustoUnitario.Enabled = False
            TXIVA.Enabled = False
            CustoTotal.Enabled = False
        Else
            OPAplDirecta.Checked = True
            OPAplDirecta.Enabled = True
            OPSaidaArmazem.Enabled = False
            Funcionario.Enabled = False
            CodFuncionario.Enabled = False
            Armazem.Enabled = False
            CodArmazem.Enabled = False
            ' The article can be changed only while no order is linked (CodIntEncomenda = -1).
            Artigo.Enabled = (CodIntEncomenda = -1)
            CodArtigo.Enabled = (CodIntEncomenda = -1)
            Data.Enabled = True
            Hora.Enabled = True
            Quantidade.Enabled = True
            TXIVA.Enabled = True
            ' Cost fields stay locked when an order is linked and the EncomendaAlterarCusto
            ' property is False.
            If (CodIntEncomenda <> -1) And (Propriedades.EncomendaAlterarCusto = False) Then
                CustoUnitario.Enabled = False
                CustoTotal.Enabled = False
            Else
                CustoUnitario.Enabled = True
                CustoTotal.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Locks every imputation field, then reloads the cost centre or client chosen by the CenCusto
    ''' Tag. Neither is reloaded when the Tag holds another value.
    ''' </summary>
    Public Sub DesactivarImputação()
        OT.Enabled = False
        CodOT.Enabled = False
        Objecto.Enabled = False
        CodObjecto.Enabled = False
        CenCusto.Enabled = False
        CodCenCusto.Enabled = False
        If CenCusto.Tag = "CenCusto" Then CarregarCentroCusto() Else If CenCusto.Tag = "Cliente" Then CarregarCliente()
    End Sub

#End Region

#Region "Documentos"

    ''' <summary>
    ''' Removes the selected document after confirmation, with No as the default button. The next
    ''' item takes the same index, or the last item if the removed one was last: with 3 items,
    ''' removing index 2 leaves a count of 2, which is ≤ 2, so index 1 is selected. Aplicar is
    ''' enabled so the removal can be saved, and the list takes focus in every case.
    ''' </summary>
    Public Sub ExcluirRegistoDocumento()
        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                If MsgBox(Funções.LoadString("F0668") & " " & .SelectedItems.Item(0).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    Dim IndiceRemover As Integer = .SelectedItems.Item(0).Index
                    .Items.RemoveAt(IndiceRemover)
                    If .Items.Count <> 0 Then
                        If .Items.Count <= IndiceRemover Then IndiceRemover = .Items.Count - 1
                        .Items.Item(IndiceRemover).Selected = True
                        .Items.Item(IndiceRemover).Focused = True
                    End If
                    Funções.RedimListView(LVDocumentos)
                    Aplicar.Enabled = True
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Returns False when validation fails or the Cadap update fails, and True only after the full
    ''' save chain runs. The 26 Param entries map form values to Cadap columns.
    ''' </summary>
    Public Function GravarDocItemCusto() As Boolean
        Dim Item(25) As Param
        If ValidarDados() = True Then
            Item(0).Campo = "CodGastos" : Item(0).Tipo = DbType.String : Item(0).Valor = CodIntDocCusto
            Item(1).Campo = "FlgArmaze" : Item(1).Tipo = DbType.Boolean : Item(1).Valor = OPSaidaArmazem.Checked
            ' The DateTime value is built by joining the date value and the time text with a
            ' space.
            Item(2).Campo = "DatAptReg" : Item(2).Tipo = DbType.DateTime : Item(2).Valor = Data.DateValue & " " & Hora.Text
            Item(3).Campo = "CodArtigo" : Item(3).Tipo = DbType.String : Item(3).Valor = CodArtigo.Tag
            Item(4).Campo = "QtdArtigo" : Item(4).Tipo = DbType.Double : Item(4).Valor = If(OPSaidaArmazem.Checked, QuantSaidaArmazem, Quantidade.Tag)
            ' Every money amount is stored twice, converted through RegMoeda into global and local
            ' currency.
            Item(5).Campo = "CstArtigo" : Item(5).Tipo = DbType.Double : Item(5).Valor = Main.ConverterMoedaGlobal(CustoUnitario.Tag, RegMoeda)
            Item(6).Campo = "CstArtigoLoc" : Item(6).Tipo = DbType.Double : Item(6).Valor = Main.ConverterMoedaLocal(CustoUnitario.Tag, RegMoeda)
            ' The line value is quantity × unit cost, so 4 × 2.5 gives 10 before conversion.
            Item(7).Campo = "ValAptReg" : Item(7).Tipo = DbType.Double : Item(7).Valor = Main.ConverterMoedaGlobal(CType(Quantidade.Tag, Double) * CType(CustoUnitario.Tag, Double), RegMoeda)
            Item(8).Campo = "ValAptRegLoc" : Item(8).Tipo = DbType.Double : Item(8).Valor = Main.ConverterMoedaLocal(CType(Quantidade.Tag, Double) * CType(CustoUnitario.Tag, Double), RegMoeda)
            Item(9).Campo = "CodTaxIva" : Item(9).Tipo = DbType.Double : Item(9).Valor = TXIVA.Text
            ' The ValIvaReg pair stores CustoTotal.Tag as it stands. The ValVliReg pair computes
            ' quantity × unit cost × rate / 100, so 4 × 2.5 × 23 / 100 gives 2.3.
            Item(10).Campo = "ValIvaReg" : Item(10).Tipo = DbType.Double : Item(10).Valor = Main.ConverterMoedaGlobal(CType(CustoTotal.Tag, Double), RegMoeda)
            Item(11).Campo = "ValIvaRegLoc" : Item(11).Tipo = DbType.Double : Item(11).Valor = Main.ConverterMoedaLocal(CType(CustoTotal.Tag, Double), RegMoeda)
            Item(12).Campo = "ValVliReg" : Item(12).Tipo = DbType.Double : Item(12).Valor = Main.ConverterMoedaGlobal(CType(Quantidade.Tag, Double) * CType(CustoUnitario.Tag, Double) * (CType(TXIVA.Text, Double) / 100), RegMoeda)
            Item(13).Campo = "ValVliRegLoc" : Item(13).Tipo = DbType.Double : Item(13).Valor = Main.ConverterMoedaLocal(CType(Quantidade.Tag, Double) * CType(CustoUnitario.Tag, Double) * (CType(TXIVA.Text, Double) / 100), RegMoeda)
            ' The entity type is "E" only in client mode and "I" otherwise. The cost-centre code
            ' comes from the client's CodCenCst unless the panel is in cost-centre mode, and the
            ' client code is empty outside client mode.
            Item(14).Campo = "FlgTipEnt" : Item(14).Tipo = DbType.String : Item(14).Valor = If(CenCusto.Tag = "Cliente", "E", "I")
            Item(15).Campo = "CodOrdClb" : Item(15).Tipo = DbType.String : Item(15).Valor = CodOT.Tag
            Item(16).Campo = "CodObjeto" : Item(16).Tipo = DbType.String : Item(16).Valor = CodObjecto.Tag
            Item(17).Campo = "CodSistem" : Item(17).Tipo = DbType.String : Item(17).Valor = CodSistema
            Item(18).Campo = "CodCenCst" : Item(18).Tipo = DbType.String : Item(18).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)
            Item(19).Campo = "CodCliNte" : Item(19).Tipo = DbType.String : Item(19).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            Item(20).Campo = "CodConta_" : Item(20).Tipo = DbType.String : Item(20).Valor = CodRubrica.Tag
            Item(21).Campo = "ObsAptReg" : Item(21).Tipo = DbType.String : Item(21).Valor = Observacoes.Text
            Item(22).Campo = "CodMoeda_" : Item(22).Tipo = DbType.String : Item(22).Valor = RegMoeda.CodMoeda
            Item(23).Campo = "VlrMoeda_" : Item(23).Tipo = DbType.Double : Item(23).Valor = RegMoeda.Valor
            Item(24).Campo = "CodUpdFun" : Item(24).Tipo = DbType.String : Item(24).Valor = Utilizador.CodFuncionario
            Item(25).Campo = "DatUpdFun" : Item(25).Tipo = DbType.DateTime : Item(25).Valor = Now
            ' Updates the row where UltAptReg equals CodReg. The steps below need a selected item
            ' in RegDocCusto's list, because Item(0) is read directly.
            If Funções.BDActualizar("Cadap", Item, "UltAptReg = " & CodReg) Then
                Main.ActualizarValorItemCusto(CodReg)
                GravarDocumentos()
                With RegDocCusto.ListView.SelectedItems.Item(0)
                    ' The row shows the article text, an optional unit and the quantity. SubItem 1
                    ' keeps the raw total in its Tag beside the formatted text.
                    .Text = RegArtigo.Texto & If(Unidade.Text <> "", " - " & Unidade.Text, "") & " - " & CType(Quantidade.Tag, Double).ToDecimal
                    .SubItems.Item(1).Tag = CType(Quantidade.Tag, Double) * CType(CustoUnitario.Tag, Double)
                    .SubItems.Item(1).Text = (CType(Quantidade.Tag, Double) * CType(CustoUnitario.Tag, Double)).ToDecimal
                    .SubItems.Item(2).Text = CType(Data.DateValue, Date).ToString(Propriedades.DateFormat)
                    .SubItems.Item(3).Text = If(Not String.IsNullOrEmpty(CType(CodOT.Tag, String)), CType(CodOT.Tag, String), "")
                    .SubItems.Item(4).Text = If(Not String.IsNullOrEmpty(CType(CodObjecto.Tag, String)), CType(CodObjecto.Tag, String), "")
                    .SubItems.Item(5).Text = If(Not String.IsNullOrEmpty(CType(CodCenCusto.Tag, String)), CType(CodCenCusto.Tag, String), "")
                    .SubItems.Item(6).Text = If(Not String.IsNullOrEmpty(CType(CodRubrica.Tag, String)), CType(CodRubrica.Tag, String), "")
                    ' Warehouse-exit rows are gray with image 2, and direct-application rows use
                    ' the default colour with image 1.
                    .ForeColor = If(OPSaidaArmazem.Checked, Color.Gray, SystemColors.ControlText)
                    .ImageIndex = If(OPSaidaArmazem.Checked, 2, 1)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
                RegDocCusto.RegAlterado = True
                If RegArtigo.AplObjectos Then ActualizarArtigosAplicados()
                ' A linked order gets its reception and order totals updated before the cost
                ' document is checked against it.
                If CodIntEncomenda <> -1 Then
                    Encomendas.ActualizarRecepcaoEncomenda(CodIntEncomenda, Utilizador.CodFuncionario)
                    Main.ActualizarEncomenda(CodIntEncomenda)
                    VerificarDocumentoCustoEncomenda()
                End If
                ' The indicator carries the year of the line's date, the object and the system.
                ' The entity follows the CenCusto Tag and falls back to the cost centre when the
                ' Tag is neither value.
                Dim Indicador As New InputIndicador With {
                    .Ano = CType(Data.DateValue, Date).Year,
                    .CodObjeto = CodObjecto.Tag,
                    .CodSistema = CodSistema
                }
                If CenCusto.Tag = "CenCusto" Then
                    Indicador.FlgTipEntidade = "I"
                    Indicador.CodEntidade = RegCentroCusto.CodCenCusto
                ElseIf CenCusto.Tag = "Cliente" Then
                    Indicador.FlgTipEntidade = "E"
                    Indicador.CodEntidade = RegCliente.CodCliente
                Else
                    Indicador.FlgTipEntidade = "I"
                    Indicador.CodEntidade = RegCentroCusto.CodCenCusto
                End If
                FAguardarIndicadores.InputIndCustos.Add(Indicador)
                ' The worker is started only when idle, because RunWorkerAsync throws on a busy
                ' BackgroundWorker.
                If Not FAguardarIndicadores.BWIndCustos.IsBusy Then
                    FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                End If
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Rows whose Tag is -1 are new and are inserted into LinksCadap, linked to CodReg by file
    ''' name. Each id in Documentos that no longer matches a row Tag is then deleted in a single
    ''' statement.
    ''' </summary>
    Public Sub GravarDocumentos()
        Dim StrID As String = String.Empty
        Dim Item(1) As Param
        For Each Fila As ListViewItem In LVDocumentos.Items
            If Fila.Tag = -1 Then
                Item(0).Campo = "UltAptReg" : Item(0).Tipo = DbType.Double : Item(0).Valor = CodReg
                Item(1).Campo = "NomDocMto" : Item(1).Tipo = DbType.String : Item(1).Valor = Fila.Text
                Funções.BDInserir("LinksCadap", Item)
            End If
        Next
        For Each Registo As Integer In Documentos
            ' Builds a comma list of the missing ids. With Documentos {5, 8, 9} and row tags {5,
            ' -1}, StrID becomes "8, 9".
            If LVDocumentos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(Linha As ListViewItem) CType(Linha.Tag, Integer) = Registo) Is Nothing Then StrID &= If(String.IsNullOrEmpty(StrID), Registo, ", " & Registo)
        Next
        ' An empty list skips the delete, so nothing is removed when every stored id is still
        ' listed.
        If Not String.IsNullOrEmpty(StrID) Then Funções.BDDelete("DELETE FROM LinksCadap WHERE UltAptDoc IN (" & StrID & ")")
    End Sub

#End Region

#End Region

End Class
