' Handles the order and deletion steps of a cost document form: loading a purchase order into the
' document, loading the supplier and document type into their fields, and deleting a cost line or
' a linked document. CarregarEncomenda loads the order through Parametros and checks it against
' the licence and ValidarDadosEncomenda. The user picks items in a SelEncomenda dialog. A
' GastosEnc link row is written, and each checked item goes through IncluirArtigoEncomenda or
' IncluirOutrosEncomenda. ExcluirItem reverses a single line by deleting its Cadap row. Both
' methods queue InputIndicador records in Principal.FAguardarIndicadores.InputIndCustos, start
' BWIndCustos when it is idle, and then refresh the order reception and its work order.
Imports System.Drawing.Color
Imports System.Drawing.Printing
Imports System.Linq

Partial Public Class RegDocCusto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads order CodEnc into the cost document. Every rejection path removes CodEnc from
    ''' CodEncomenda: cancelled order, no licence, invalid data, dialog not confirmed, no usable
    ''' items, or failed link insert. So the list only keeps orders that really loaded. The list is
    ''' sorted on every exit, and the supplier fields are locked whenever it is not empty.
    ''' </summary>
    Public Sub CarregarEncomenda(ByVal CodEnc As String)
        ' Actualiza IND Custos?
        Dim ActualizaIND As Boolean = False
        ' Item selection dialog. Its ItemsEncomenda, LVArtigos and LVOutros are read after it
        ' closes with OK.
        Dim FT As SelEncomenda
        ' Field/type/value triples passed to Funções.BDInserir to build the GastosEnc row.
        Dim Campos() As ObsaRen.Functions.Param

        ' Código da encomenda
        RegEncomenda.CodEncomenda = CodEnc

        ' Carrega os dados da encomenda
        Parametros.CarregarEncomenda(RegEncomenda)

        ' Verificar se está anulada
        If RegEncomenda.EncAnulada Then RegEncomenda.CodEncomenda = ""

        ' Código da encomenda válido?
        If Not String.IsNullOrEmpty(RegEncomenda.CodEncomenda) Then

            ' Possui licença?
            If Licenciamento.VerificarENCS(Principal.Utilizador, True) Then
                ' Os dados são válidos?
                If ValidarDadosEncomenda() Then
                    ' É a primeira vez? Escolher códigos
                    ' Entrar no form de selecção de produtos para os quais se registam entradas
                    FT = New SelEncomenda
                    ' Hands this form's Name to the dialog through its Tag.
                    FT.Tag = Name
                    ' código da encomenda
                    FT.RegEncomenda = RegEncomenda
                    ' Any result other than OK drops the order and adds nothing to the document.
                    If FT.ShowDialog() = DialogResult.OK Then
                        ' Colocar a descrição (caso esteja vazio)
                        If String.IsNullOrEmpty(DscDocumento.Text) Then
                            ' Only fills an empty description, so text the user already typed is
                            ' kept.
                            DscDocumento.Text = RegEncomenda.DscEncomenda
                        End If
                        ' Colocar o fornecedor (Caso não exista)
                        If String.IsNullOrEmpty(CodFornecedor.Tag) Then
                            ' The supplier comes from the order only when none is set. Tag must be
                            ' written before CarregarFornecedor, because that method reads its
                            ' code from Tag.
                            CodFornecedor.Tag = RegEncomenda.CodFornecedor
                            ' Refreshes the supplier code and its display text from the Tag just
                            ' set.
                            CarregarFornecedor()
                        End If
                        ' Existem itens MO ou OUTROS?
                        If (FT.ItemsEncomenda.FirstOrDefault(Function(X) X.CodTipoRegisto = "M" And X.QtdArtigoEnc > 0) IsNot Nothing) Or (FT.ItemsEncomenda.FirstOrDefault(Function(X) X.CodTipoRegisto = "O") IsNot Nothing) Then
                            ' Registar os custos da encomenda
                            ReDim Campos(1)
                            ' Reached only when the dialog items hold an "M" item with
                            ' QtdArtigoEnc above zero, or any "O" item whatever its quantity. For
                            ' example, a single "M" item with quantity 0 and no "O" item shows the
                            ' F2803 warning instead. ReDim Campos(1) gives two slots, indexes 0
                            ' and 1. Slot 0 is the key of this cost document.
                            Campos(0).Campo = "CodGastos"
                            Campos(0).Tipo = DbType.String
                            Campos(0).Valor = CodIntDocCusto

                            ' Slot 1 links the row to the order's internal code.
                            Campos(1).Campo = "UltRqcEnc"
                            Campos(1).Tipo = DbType.Double
                            Campos(1).Valor = RegEncomenda.CodIntEncomenda

                            ' Items are added only when the link row was inserted. If the insert
                            ' fails, the order is removed from CodEncomenda and nothing else
                            ' changes.
                            If Funções.BDInserir("GastosEnc", Campos) Then
                                ' Colocar o Cod encomenda na ComboBox
                                CBEncomenda.Items.Add(RegEncomenda.Texto.ToUpper)

                                ' MO
                                For Each ITItems As ListViewItem In FT.LVArtigos.Items.Cast(Of ListViewItem).Where(Function(X) X.Checked)
                                    ' Encontra o artigo em LItems 
                                    Dim ItemEnc As ObsaRen.Encomendas.ItemsEncomendados = FT.ItemsEncomenda.FirstOrDefault(Function(X) X.CodIntEncomenda = CStr(ITItems.SubItems.Item(6).Tag) And
                                                                                                                                X.CodObjeto = CStr(ITItems.SubItems.Item(1).Tag) And
                                                                                                                                X.CodSistema = CStr(ITItems.SubItems.Item(2).Tag))

                                    ' Entrar em Aguardar indicadores Custos?
                                    If ItemEnc IsNot Nothing Then
                                        ' Adiciona o artigo
                                        If IncluirArtigoEncomenda(ItemEnc) AndAlso ItemEnc.CodOT <> "" Then
                                            ' The indicator year is taken from the document date
                                            ' in Data, not from the order.
                                            Dim Anoi As Integer = CDate(Data.DateValue).Year
                                            ' Calculos de Indicadores [Custos]
                                            Dim IND As New ObsaRen.InputIndicador
                                            ' Cost indicator input for the item's object and
                                            ' system.
                                            With IND
                                                .Ano = Anoi
                                                .CodObjeto = ItemEnc.CodObjeto
                                                .CodSistema = ItemEnc.CodSistema
                                                .FlgTipEntidade = ItemEnc.FlgTipEnt
                                                ' "I" uses the cost centre as entity and "E" uses
                                                ' the customer. Any other flag is forced to "I" with
                                                ' an empty entity code. For example, FlgTipEnt "X"
                                                ' gives FlgTipEntidade "I" and CodEntidade "".
                                                Select Case .FlgTipEntidade
                                                    Case "I" : .CodEntidade = ItemEnc.CodCencusto
                                                    Case "E" : .CodEntidade = ItemEnc.CodCliente
                                                    Case Else
                                                        .FlgTipEntidade = "I"
                                                        .CodEntidade = ""
                                                End Select
                                            End With
                                            ' Only queued here. The background worker is started
                                            ' once, after both loops, so one run covers every item
                                            ' added.
                                            Principal.FAguardarIndicadores.InputIndCustos.Add(IND)

                                            ' Actualiza?
                                            ActualizaIND = True
                                        End If
                                    End If
                                Next ITItems

                                ' Outros
                                For Each ITItems As ListViewItem In FT.LVOutros.Items.Cast(Of ListViewItem).Where(Function(X) X.Checked)
                                    ' Encontra o artigo em LItems 
                                    Dim ItemEnc As ObsaRen.Encomendas.ItemsEncomendados = FT.ItemsEncomenda.FirstOrDefault(Function(X) X.CodIntEncomenda = CStr(ITItems.SubItems.Item(6).Tag) And
                                                                                                                                X.CodObjeto = CStr(ITItems.SubItems.Item(1).Tag) And
                                                                                                                                X.CodSistema = CStr(ITItems.SubItems.Item(2).Tag))

                                    ' Entrar em Aguardar indicadores Custos?
                                    If ItemEnc IsNot Nothing Then
                                        ' Adiciona o artigo
                                        If IncluirOutrosEncomenda(ItemEnc) AndAlso ItemEnc.CodOT <> "" Then
                                            ' Same indicator build as the MO loop, for the
                                            ' "Outros" list. Only items accepted by
                                            ' IncluirOutrosEncomenda that carry a work order code
                                            ' are queued.
                                            Dim Anoi As Integer = CDate(Data.DateValue).Year
                                            ' Calculos de Indicadores [Custos]
                                            Dim IND As New ObsaRen.InputIndicador
                                            With IND
                                                .Ano = Anoi
                                                .CodObjeto = ItemEnc.CodObjeto
                                                .CodSistema = ItemEnc.CodSistema
                                                .FlgTipEntidade = ItemEnc.FlgTipEnt
                                                ' Same entity rule as above: unknown flags fall back
                                                ' to "I" with an empty entity.
                                                Select Case .FlgTipEntidade
                                                    Case "I" : .CodEntidade = ItemEnc.CodCencusto
                                                    Case "E" : .CodEntidade = ItemEnc.CodCliente
                                                    Case Else
                                                        .FlgTipEntidade = "I"
                                                        .CodEntidade = ""
                                                End Select
                                            End With
                                            ' Added to the same shared queue as the MO items.
                                            Principal.FAguardarIndicadores.InputIndCustos.Add(IND)

                                            ' Actualiza?
                                            ActualizaIND = True
                                        End If
                                    End If
                                Next ITItems

                                ' Seleccionar o Item
                                If LVDocCusto.Items.Count <> 0 Then
                                    ' Selects and reveals the first row so the list has a current
                                    ' item after loading.
                                    LVDocCusto.Items(0).Selected = True
                                    LVDocCusto.Items(0).Focused = True
                                    LVDocCusto.Items(0).EnsureVisible()
                                End If

                                ' Arranja as colunas
                                Funções.RedimListView(LVDocCusto)

                                ' Actualiza o valor do documento
                                ActualizarValorDocumentoCusto()

                                ' Actualiza a recepcao nas notas de encomenda
                                Encomendas.ActualizarRecepcaoEncomenda(RegEncomenda.CodIntEncomenda, Principal.Utilizador.CodFuncionario)

                                ' Actualiza a ordem de trabalho
                                Main.ActualizarEncomenda(RegEncomenda.CodIntEncomenda)

                                ' Actualiza IND custos?
                                If ActualizaIND AndAlso Not Principal.FAguardarIndicadores.BWIndCustos.IsBusy Then
                                    ' RunWorkerAsync is called only when the worker is idle,
                                    ' because a BackgroundWorker throws InvalidOperationException
                                    ' if started while busy. Items queued while it is busy stay in
                                    ' InputIndCustos.
                                    Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                                End If

                                'Aplicar o documento
                                Aplicar.Enabled = True
                            Else
                                ' Remove o cod da lista de encomendas
                                CodEncomenda.Remove(CodEnc)
                            End If
                        Else
                            ' Nao existem itens para atribuir ao documento
                            MsgBox(Funções.LoadString("F2803"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            ' Warns that the selection has no items to assign, then drops the
                            ' order.
                            CodEncomenda.Remove(CodEnc)
                        End If
                    Else
                        ' Remove o cod da lista de encomendas
                        CodEncomenda.Remove(CodEnc)
                    End If
                Else
                    ' Remove o cod da lista de encomendas
                    CodEncomenda.Remove(CodEnc)
                End If
            Else
                ' Remove o cod da lista de encomendas
                CodEncomenda.Remove(CodEnc)
            End If
        Else
            ' Remove o cod da lista de encomendas
            CodEncomenda.Remove(CodEnc)
        End If

        ' dar um sort à lista de encomendas
        CodEncomenda.Sort()

        ' Habilita ou desabilita o fornecedor
        Fornecedor.Enabled = (CodEncomenda.Count = 0)
        ' Supplier fields stay locked while at least one order is loaded, and unlock only when the
        ' list becomes empty again.
        CodFornecedor.Enabled = (CodEncomenda.Count = 0)

        ' Seleccionar / Focus
        LVDocCusto.Select()
        ' Returns focus to the cost lines list on every path.
        LVDocCusto.Focus()
    End Sub
    ''' <summary>
    ''' Rebuilds the supplier display from the code stored in CodFornecedor.Tag.
    ''' Funções.CarregarFornecedor fills the Fornecedor object, and the code and text are written
    ''' back from it.
    ''' </summary>
    Public Sub CarregarFornecedor()
        Dim T As New ObsaRen.Functions.Fornecedor With {
            .CodFornecedor = CStr(CodFornecedor.Tag)
        }
        ' Fills T in place. Its code and Texto are read back on the next lines.
        Funções.CarregarFornecedor(T)

        ' Dados do fornecedor
        CodFornecedor.Tag = T.CodFornecedor
        ' Shows the supplier text in upper case, while the code itself stays in Tag.
        CodFornecedor.Text = T.Texto.ToUpper

        ' Junta a variavel
        T = Nothing
    End Sub
    ''' <summary>
    ''' Reloads RegTipoDocumento from CodTipoDocumento.Tag and refreshes the dependent fields. The
    ''' field shows the text or the code, the REF labels get their captions, and CBValorFixo is
    ''' checked when TipoDocumento is 0.
    ''' </summary>
    Public Sub CarregarTipoDocumento()
        With RegTipoDocumento
            ' Código do tipo de documento
            .CodTipoDocumento = CStr(CodTipoDocumento.Tag)
            ' Fills RegTipoDocumento in place from the code set just above.
            Parametros.CarregarTipoDocumento(RegTipoDocumento)

            ' Identifica que existem os pedidos documentos
            CodTipoDocumento.Tag = .CodTipoDocumento
            ' Shows Texto only when it equals "<-->". Otherwise it shows the type code, both in
            ' upper case.
            CodTipoDocumento.Text = If(.Texto = "<-->", .Texto.ToUpper, .CodTipoDocumento.ToUpper)

            ' Descritivo das REF01 e REF02
            LBRef01.Text = If(.TxtRef01 <> "", .TxtRef01 & ":", Funções.LoadString("F0087") & ":")
            ' Like LBRef01 above: an empty TxtRef02 falls back to resource string F0088, and a
            ' colon is always appended.
            LBRef02.Text = If(.TxtRef02 <> "", .TxtRef02 & ":", Funções.LoadString("F0088") & ":")

            ' Valor Fixo?
            CBValorFixo.Checked = (.TipoDocumento = 0)
        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected cost line after checking permissions, storage lock, line type and work
    ''' order status, and a Yes/No confirmation. On success it queues a cost indicator update and
    ''' refreshes the work order dates, times and state, the order reception, and the list
    ''' selection.
    ''' </summary>
    Public Sub ExcluirItem()
        ' Stays 0 when the line has no registration date.
        Dim AnoReferencia As Integer = 0
        ' -1 means no linked order. The order refresh after the delete is skipped in that case.
        Dim CodIntEnc As Integer = -1
        Dim CodOT As String = String.Empty
        Dim CodInterno As String = String.Empty
        Dim SQLSt As String = String.Empty
        Dim StaOT As String = String.Empty
        ' Filled only when the line has a work order, and queued only in that case.
        Dim IND As New ObsaRen.InputIndicador
        ' True means deletion is refused. It starts True and is cleared only by the permission
        ' checks below.
        Dim EliminarExtra As Boolean = True
        ' Set from the stored-batch flag. A stored batch cannot be deleted.
        Dim Bloqueado As Boolean = False

        ' The row Tag is a one-letter type prefix followed by the internal key. Substring(1)
        ' strips the letter to get the Cadap key, and StartsWith reads the letter later.
        With LVDocCusto
            ' Item seleccionado?
            If .SelectedItems.Count <> 0 Then
                ' Objecto seleccionado pertence ao utilizador?
                CodInterno = .SelectedItems(0).Tag.ToString.Substring(1)
                ' Deletion is allowed in two cases. The user owns the line and has CST003 but not
                ' CST006, or the user has CST006, which sends control to the Else branch. A user
                ' without CST006 who does not own the line stays refused.
                If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CodInterno, False) And Not Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) Then
                    ' Owners without CST003 stay refused.
                    If Not (Funções.VerificarAcesso(Principal.Utilizador, "CST003", False)) Then
                        EliminarExtra = True
                    Else
                        ' Owner with CST003: deletion allowed.
                        EliminarExtra = False
                    End If
                Else
                    ' CST006 allows deleting lines regardless of owner.
                    If Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) Then
                        EliminarExtra = False
                    End If
                End If

                ' Eliminar?
                If Not EliminarExtra Then
                    ' Reads the line together with its work order status. The LEFT JOIN still
                    ' returns lines without a work order, and StaOrdClb is then null.
                    SQLSt = "SELECT Cadap.DatAptReg, Cadap.FlgArmaze, Cadap.UltRqcEnc, " &
                            "Cadap.CodOrdClb, Calibra.StaOrdClb, " &
                            "Cadap.CodObjeto, Cadap.CodSistem, Cadap.FlgTipEnt, Cadap.CodCenCst, Cadap.CodCliNte " &
                            "FROM (Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " &
                            "WHERE Cadap.UltAptReg = " & CodInterno
                    ' Se existir faz a leitura dos dados passados
                    Using DS As DataSet = Funções.BDSelect(SQLSt)
                        ' Only the first row is read. With no row the defaults stand: not stored,
                        ' no order, no work order, and an empty status.
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            ' Obter os dados de retorno
                            With DS.Tables(0).Rows(0)
                                ' A conversion error stops reading at that field. Fields already
                                ' read keep their values, and the rest keep their defaults.
                                Try
                                    ' Ano de recepção
                                    AnoReferencia = If(Not .IsNull("DatAptReg"), CType(.Item("DatAptReg"), Date).Year, 0)

                                    ' Lote armazenado
                                    Bloqueado = CBool(If(Not .IsNull("FlgArmaze"), .Item("FlgArmaze"), False))

                                    ' Encomenda associada
                                    CodIntEnc = CInt(If(Not .IsNull("UltRqcEnc"), .Item("UltRqcEnc"), -1))

                                    ' Ordem de trabalho
                                    CodOT = If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), "")

                                    ' Entrar ?
                                    If CodOT <> "" Then
                                        ' -----------
                                        ' Actualiza os dados dos Indicadores Custos
                                        ' -----------
                                        IND.Ano = AnoReferencia
                                        ' Null columns become empty strings so the indicator never
                                        ' holds DBNull.
                                        IND.CodObjeto = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                                        IND.CodSistema = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")
                                        IND.FlgTipEntidade = If(Not .IsNull("FlgTipEnt"), .Item("FlgTipEnt"), "")
                                        ' Unlike CarregarEncomenda, an unknown flag keeps its
                                        ' value and uses the cost centre column as entity.
                                        Select Case IND.FlgTipEntidade
                                            Case "I" : IND.CodEntidade = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                            Case "E" : IND.CodEntidade = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                                            Case Else : IND.CodEntidade = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                        End Select
                                    End If

                                    ' Estado da ordem de trabalho
                                    StaOT = If(Not .IsNull("StaOrdClb"), .Item("StaOrdClb"), "")
                                Catch ex As Exception
                                End Try
                            End With
                        End If

                        ' Limpa os dados
                        DS.Clear()
                    End Using

                    ' Lote armazenado?
                    If Not Bloqueado Then
                        ' Mexer nos artigos regularizados?
                        If .SelectedItems(0).Tag.ToString.StartsWith("A") AndAlso Not Funções.VerificarAcesso(Principal.Utilizador, "PAR007", False) Then
                            ' Lines with prefix "A" need PAR007 to be deleted.
                            MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        ' Lines with prefix "M" need PAR009. After these checks, a work order with
                        ' status "HI" is refused, and a confirmation follows with No as the
                        ' default button.
                        ElseIf .SelectedItems(0).Tag.ToString.StartsWith("M") AndAlso Not Funções.VerificarAcesso(Principal.Utilizador, "PAR009", False) Then
                            ' Fechada?
                            MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        ElseIf StaOT.ToUpper = "HI" Then
                            ' verifica se foi passada para historico
                            MsgBox(Funções.LoadString("F2951"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        ElseIf (MsgBox(Funções.LoadString("F0121") & " " & .SelectedItems(0).Text & " ?",
                           MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2,
                           Funções.LoadString("F0020")) = MsgBoxResult.Yes) Then

                            ' Eliminar
                            If Funções.BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & CodInterno) Then
                                ' -----------------------
                                ' Metido em 28/10/2013
                                ' -----------------------
                                If CodOT <> "" Then
                                    ' Queued only after the delete succeeded, so a failed delete
                                    ' leaves the indicators untouched.
                                    Principal.FAguardarIndicadores.InputIndCustos.Add(IND)
                                    ' Same idle check as in CarregarEncomenda, so a busy worker is
                                    ' not started twice.
                                    If Not Principal.FAguardarIndicadores.BWIndCustos.IsBusy Then
                                        Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                                    End If
                                End If

                                ' Actualiza a ordem de trabalho
                                If Not String.IsNullOrEmpty(CodOT) Then
                                    ' Execution dates are recalculated before times, both from the
                                    ' remaining lines of the work order.
                                    Trabalhos.ActualizarOTDatasExecucao(CodOT)
                                    ' Done before ActualizarOrdemTrabalho, which may remove the
                                    ' work order when no lines refer to it.
                                    Trabalhos.CalcularOTTempos(CodOT)

                                    ' elimina a ordem de trabalho, se não existirem
                                    ' mais itens com CodOT
                                    Main.ActualizarOrdemTrabalho(CodOT)
                                End If

                                ' Actualizar o estado das notas de encomenda
                                If CodIntEnc <> -1 Then
                                    ' Actualiza a recepcao nas notas de encomenda
                                    Encomendas.ActualizarRecepcaoEncomenda(CodIntEnc, Principal.Utilizador.CodFuncionario)

                                    ' Actualiza a ordem de trabalho
                                    Main.ActualizarEncomenda(CodIntEnc)
                                End If

                                ' Elimina o item
                                Dim Indice As Integer = .SelectedItems(0).Index
                                ' The index is captured before removal so the row at the same
                                ' position can be selected next.
                                .Items.RemoveAt(Indice)

                                ' Seleccionar o Item
                                If .Items.Count <> 0 Then
                                    ' Clamps to the new last row. For example, with 3 rows and
                                    ' index 2 deleted, 2 rows remain, 2 <= 2, so index 1 is
                                    ' selected.
                                    If .Items.Count <= Indice Then Indice = .Items.Count - 1
                                    .Items(Indice).Selected = True
                                    .Items(Indice).Focused = True
                                    .Items(Indice).EnsureVisible()
                                End If

                                ' Actualiza o valor do documento
                                Aplicar.Enabled = True
                                ' Enables Aplicar and recomputes the document total without the
                                ' removed line.
                                ActualizarValorDocumentoCusto()
                            End If
                        End If
                    Else
                        ' Lote armazenado
                        MsgBox(Funções.LoadString("F2012"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                Else
                    ' Shown when the permission checks refused deletion.
                    MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            Else
                ' Não existem items criados
                MsgBox(Funções.LoadString("F0093"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If

            ' Seleccionar/Focus
            .Select() : .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Removes the link between this cost document and the selected attached document. The
    ''' LinksGastos row is matched on CodIntDocCusto plus the document name shown as the item text.
    ''' The list row is removed only when the database delete succeeds.
    ''' </summary>
    Public Sub ExcluirRegDocumento()
        Dim SQLSt As String = String.Empty

        ' Works on the linked documents list, not on the cost lines.
        With LVDocumentos
            ' With nothing selected, only the F0664 message is shown.
            If .SelectedItems.Count <> 0 Then
                ' Confirmation defaults to No, so pressing Enter does not delete.
                If (MsgBox(Funções.LoadString("F0668") & " " & .SelectedItems(0).Text & " ?",
                           MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2,
                           Funções.LoadString("F0020")) = MsgBoxResult.Yes) Then
                    ' Eliminar a ligação ao documento
                    SQLSt = "DELETE FROM LinksGastos WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'" &
                            " AND NomDocMto = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                    ' FixString is applied to both values placed in the quoted SQL literals.
                    If Funções.BDDelete(SQLSt) Then
                        ' The index is kept so that a neighbour row can be selected after removal.
                        Dim Indice As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(Indice)

                        ' Seleccionar o Item?
                        If .Items.Count <> 0 Then
                            ' Clamps to the last remaining row, as in ExcluirItem. No
                            ' EnsureVisible is called here.
                            If .Items.Count <= Indice Then Indice = .Items.Count - 1
                            .Items(Indice).Selected = True
                            ' Focused marks the current row for keyboard navigation in the list.
                            .Items(Indice).Focused = True
                        End If

                        ' Arranja as colunas
                        Funções.RedimListView(LVDocumentos)

                        ' Provoca a validação do form
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                ' Não existem items criados
                MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If

            ' Seleccionar/Focus
            .Select() : .Focus()
        End With
    End Sub
End Class
