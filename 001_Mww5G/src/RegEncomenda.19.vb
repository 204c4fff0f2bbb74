' Adds purchase requests and document files to the order open in the form, and fills the form from
' a stored order, either to edit it or to copy it as the start of a new one. Both adding routines
' write to the database at once, refresh what they touch, highlight the resulting list row and
' enable Aplicar. The two loaders set Alterar to False before filling controls and back to True at
' the end. The order is keyed by CodIntEncomenda, except the copy loader, which reads the order
' given by its parameter.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegEncomenda
    Inherits System.Windows.Forms.Form

#Region "Variaveis Globais (READONLY)"

#End Region

#Region "Variaveis Globais"

#End Region

#Region "Pedidos de Compra"

    ''' <summary>
    ''' Shows the shared request-selection dialog. On OK it takes the first selected row's text as
    ''' the request number. A request already in LVPedidos is only highlighted, with no database
    ''' call. Otherwise the request is linked to the order, the order is reloaded and a copy of the
    ''' dialog's row is added. SelectedItems(0) assumes that an OK result always comes with a
    ''' selection.
    ''' </summary>
    Public Sub IncluirPedidoCompra()

        ' Filled only on the branch that adds a new request. It holds the one-letter status code
        ' returned after the reception update.
        Dim EstadoPedidoCompra As String = String.Empty

        With Principal.SelPedidosCompra
            ' The dialog object is owned by Principal and reused between calls, so the flag is set
            ' again before every ShowDialog.
            .PedCompraAprovados = True

            If .ShowDialog() = DialogResult.OK Then
                Dim RegTemp As ListViewItem = Nothing

                ' Linear search comparing the first column's text. This prevents the same request
                ' number being linked twice to the same order.
                For Each ItemPedido As ListViewItem In LVPedidos.Items
                    If ItemPedido.Text = .LVParam.SelectedItems(0).Text Then
                        RegTemp = ItemPedido
                        Exit For
                    End If
                Next

                If RegTemp IsNot Nothing Then
                    RegTemp.Selected = True
                    RegTemp.Focused = True
                    RegTemp.EnsureVisible()
                Else
                    ' Three writes in a fixed order: items are included first, then supplier
                    ' consultations are updated, and only then is the request's reception status
                    ' recalculated and read back. CInt throws if the selected text is not numeric.
                    Encomendas.IncluirItemsEncomendados(CodIntEncomenda, CInt(.LVParam.SelectedItems(0).Text), Principal.Utilizador.CodFuncionario)
                    Encomendas.ActualizarConsultaFornecedores(CodIntEncomenda, True, Principal.Utilizador.CodFuncionario)

                    EstadoPedidoCompra = Encomendas.ActualizarRecepcaoPedidoCompra(CInt(.LVParam.SelectedItems(0).Text))

                    ' The reloads run after all writes and before the cost recalculations, so any
                    ' totals those routines derive follow the refreshed lists.
                    CarregarEnc()
                    CarregarEncConsultas()

                    CalcularCustoArtigosEnc()
                    CalcularCustoOutrosEnc()

                    'INCLUIR PEDIDOS
                    RegTemp = DirectCast(.LVParam.SelectedItems(0).Clone(), ListViewItem)

                    ' A clone is added because a ListViewItem cannot belong to two ListViews at
                    ' once, and adding the dialog's own item would throw. Background and font are
                    ' reset so that any highlighting the row had in the dialog is not carried
                    ' over.
                    With RegTemp
                        .BackColor = Color.White
                        .Font = New Font(LVPedidos.Font, FontStyle.Regular)

                        ' Column 4 holds the status text. Codes N, T and H are drawn grey and the
                        ' others in normal text colour. A code outside these six, or an empty one,
                        ' leaves the clone's status text, colour and image as they were in the
                        ' dialog.
                        Select Case EstadoPedidoCompra
                            Case "P"
                                .SubItems.Item(4).Text = Funções.LoadString("F1668")  'Planeado
                                .ForeColor = SystemColors.WindowText
                                .ImageIndex = 0
                            Case "A"
                                .SubItems.Item(4).Text = Funções.LoadString("F1669")  'Aprovado
                                .ForeColor = SystemColors.WindowText
                                .ImageIndex = 2
                            Case "N"
                                .SubItems.Item(4).Text = Funções.LoadString("F1670")  'Anulado
                                .ForeColor = Color.Gray
                                .ImageIndex = 6
                            Case "E"
                                .SubItems.Item(4).Text = Funções.LoadString("F1671")  'Emitido
                                .ForeColor = SystemColors.WindowText
                                .ImageIndex = 7
                            Case "T"
                                .SubItems.Item(4).Text = Funções.LoadString("F1672")  'Transportado
                                .ForeColor = Color.Gray
                                .ImageIndex = 8
                            Case "H"
                                .SubItems.Item(4).Text = Funções.LoadString("F1673")  'Contabilizado
                                .ForeColor = Color.Gray
                                .ImageIndex = 9
                        End Select

                    End With

                    ' Items.Add returns the item that now lives in LVPedidos, so the selection
                    ' below applies to the list row and not to the dialog's item.
                    RegTemp = LVPedidos.Items.Add(RegTemp)

                    If RegTemp IsNot Nothing Then
                        RegTemp.Selected = True
                        RegTemp.Focused = True
                        RegTemp.EnsureVisible()
                    End If

                    ' Enabled only when a request was actually linked. A request that was already
                    ' present only moves the selection.
                    Aplicar.Enabled = True
                End If
            End If
        End With

        ' Runs on every path, including a cancelled dialog, so focus always returns to the
        ' requests list.
        LVPedidos.Select()
        LVPedidos.Focus()
    End Sub

#End Region

#Region "Documentos"

    ''' <summary>
    ''' Lets the user pick one file and records its path against the order in LinksReqEnc. When
    ''' Ficheiros.CopiarDocumentos is on, the file is copied into Ficheiros.PastaDocumentos, and a
    ''' free name is found if one is already taken. When it is off, the chosen path is stored as is.
    ''' Paths over 255 characters or containing an apostrophe are refused with a message. A path
    ''' already listed is just highlighted.
    ''' </summary>
    Public Sub IncluirRegDocumento()

        Dim RegTemp As ListViewItem
        Dim CabecDoc As String = String.Empty
        ' Single gate for the database insert. Every branch that accepts a file sets it together
        ' with the final path in CabecDoc.
        Dim Add As Boolean

        With New OpenFileDialog
            Add = False

            .AddExtension = True
            .CheckFileExists = True
            .CheckPathExists = True
            .Filter = Funções.LoadString("F0817") + " (*.*)|*.*"
            .Multiselect = False
            .Title = Funções.LoadString("F0813")

            If .ShowDialog() = DialogResult.OK Then
                RegTemp = Nothing

                If Ficheiros.CopiarDocumentos Then

                    ' If the documents folder is missing, a message is shown and nothing is
                    ' recorded.
                    If IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                        ' The target path is built before any copy so it can be checked for
                        ' length, apostrophes and an existing list entry. For example, a
                        ' 200-character folder plus a 60-character file name gives 261 characters
                        ' and is refused.
                        CabecDoc = Ficheiros.PastaDocumentos + "\" + IO.Path.GetFileName(.FileName)

                        If CabecDoc.Length > 255 Then
                            MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        ElseIf CabecDoc.Contains("'") Then
                            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else
                            ' The Count check is needed because FindItemWithText with start index
                            ' 0 throws on an empty list. When a match is found, RegTemp keeps it
                            ' and Add stays False, so the existing row is only highlighted at the
                            ' end.
                            RegTemp = If(LVDocumentos.Items.Count = 0, Nothing, LVDocumentos.FindItemWithText(CabecDoc, False, 0, False))

                            If RegTemp Is Nothing Then
                                'ANALISAR SE O FICHEIRO JÁ EXISTE
                                If Not Ficheiros.NaPastaDocumentos(.FileName) Then
                                    ' When NaPastaDocumentos returns False the file goes through
                                    ' the copy path. When it returns True, the chosen path itself
                                    ' is stored after the same length and apostrophe checks.
                                    CabecDoc = Ficheiros.PastaDocumentos + "\" + IO.Path.GetFileName(.FileName)

                                    ' Equal paths mean the chosen file already sits at the target
                                    ' location, so it is recorded without copying.
                                    If CabecDoc <> .FileName Then
                                        Dim nCont As Integer = 0

                                        ' Each pass rebuilds the name from the original, so
                                        ' suffixes grow as _1, _2 and so on rather than stacking.
                                        ' Example: with report.pdf and report_1.pdf present, the
                                        ' copy becomes report_2.pdf.
                                        While IO.File.Exists(CabecDoc)
                                            Dim nomeDoc As String = IO.Path.GetFileNameWithoutExtension(.FileName)
                                            nCont += 1

                                            nomeDoc += "_" + nCont.ToString()
                                            CabecDoc = Ficheiros.PastaDocumentos + "\" + nomeDoc + IO.Path.GetExtension(.FileName)
                                        End While

                                        ' The suffix can push the path past 255 characters. In
                                        ' that case nothing is copied and Add stays False.
                                        If CabecDoc.Length <= 255 Then
                                            Me.Cursor = Cursors.WaitCursor
                                            Threading.Thread.Sleep(200)

                                            ' A failed copy is reported through the Erro dialog
                                            ' and leaves Add False. The cursor is restored after
                                            ' the Try on both outcomes.
                                            Try
                                                IO.File.Copy(.FileName, CabecDoc)
                                                Add = True
                                            Catch E As Exception
                                                With New Erro() With {.Produto = Principal.Produto}
                                                    .CodErro.Text = E.Message
                                                    .ShowDialog()
                                                End With
                                            End Try

                                            Me.Cursor = Cursors.Default
                                            Application.DoEvents()
                                        End If
                                    Else
                                        Add = True
                                    End If
                                ElseIf .FileName.Length > 255 Then
                                    MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                ElseIf .FileName.Contains("'") Then
                                    MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Else
                                    CabecDoc = .FileName
                                    Add = True
                                End If
                            End If

                            ' Reached whenever the length and apostrophe checks on the target path
                            ' pass.
                            Aplicar.Enabled = True
                        End If
                    Else
                        MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                ' Non-copying mode: the original path is stored directly, subject to the same
                ' length and apostrophe limits.
                ElseIf .FileName.Length > 255 Then
                    MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                ElseIf .FileName.Contains("'") Then
                    MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Else
                    CabecDoc = .FileName
                    Add = True

                    Aplicar.Enabled = True
                End If

                If Add Then
                    ' A bound of 1 declares two elements: the order code and the stored path.
                    Dim RegParam(1) As Functions.Param

                    RegParam(0).Campo = "UltRqcEnc"
                    RegParam(0).Tipo = DbType.Double
                    ' The order code is sent as DbType.Double for the UltRqcEnc column.
                    RegParam(0).Valor = CodIntEncomenda

                    RegParam(1).Campo = "NomDocMto"
                    RegParam(1).Tipo = DbType.String
                    RegParam(1).Valor = CabecDoc

                    ' The list row is added only when the insert reports success, so LVDocumentos
                    ' shows only recorded links.
                    If Funções.BDInserir("LinksReqEnc", RegParam) Then
                        RegTemp = New ListViewItem()
                        RegTemp.Text = .FileName
                        LVDocumentos.Items.Add(CabecDoc)

                        ' The path text is added, then looked up again to get a reference to the
                        ' new row for highlighting.
                        RegTemp = If(LVDocumentos.Items.Count = 0, Nothing, LVDocumentos.FindItemWithText(CabecDoc, False, 0, False))
                    End If
                End If

                ' Highlights either the row just added or the existing row found by the earlier
                ' lookup.
                If RegTemp IsNot Nothing Then
                    RegTemp.Selected = True
                    RegTemp.Focused = True
                    RegTemp.EnsureVisible()
                End If
            End If
        End With

        LVDocumentos.Select()
        LVDocumentos.Focus()
    End Sub

#End Region

    ''' <summary>
    ''' Reads the header row of CodIntEncomenda into the form's controls, then reloads every
    ''' dependent list and recalculates the received-cost figures. If no row is found, the controls
    ''' keep their values but the lists are still reloaded. An exception while mapping fields is
    ''' shown in the Erro dialog and skips the remaining fields, but not the reloads that follow.
    ''' </summary>
    Public Sub LerEncomenda()
        Dim Sql As String = String.Empty

        Alterar = False

        ' The LEFT JOIN keeps the order even without a matching Funcionario row. In that case the
        ' name and inactive flag come back null and are handled as empty and False.
        Sql = "SELECT " &
              "ReqEnc.CodTipRqc, " &
              "ReqEnc.NroRqcEnc, " &
              "ReqEnc.FlgAnulda, " &
              "ReqEnc.StaRqcEnc, " &
              "ReqEnc.DscRqcEnc, " &
              "ReqEnc.PriRqcEnc, " &
              "ReqEnc.CodFunCnr, " &
              "Funcionario.NomFunCnr, " &
              "Funcionario.Op4SnhUsr, " &
              "ReqEnc.CodForNcd, " &
              "ReqEnc.RefForNcd, " &
              "ReqEnc.DatRqcEnc, " &
              "ReqEnc.DatNcdEnc, " &
              "ReqEnc.CodLclEnt, " &
              "ReqEnc.CodCndPag, " &
              "ReqEnc.CndEspEnc, " &
              "ReqEnc.CodMoeda_, " &
              "ReqEnc.NomEmpres, " &
              "ReqEnc.SitEncome, " &
              "ReqEnc.ObsRqcEnc, " &
              "ReqEnc.VlrTotArt, " &
              "ReqEnc.VlrTotSrv, " &
              "ReqEnc.VlrTotCst, " &
              "ReqEnc.VlrTotEnc " &
              "FROM (ReqEnc LEFT JOIN Funcionario ON ReqEnc.CodFunCnr = Funcionario.CodFunCnr) " &
              "WHERE ReqEnc.UltRqcEnc = " + CodIntEncomenda.ToString()

        Using BD As DataSet = Funções.BDSelect(Sql)
            If BD.Tables.Count <> 0 Then
                If BD.Tables.Item(0).Rows.Count <> 0 Then
                    Try
                        With BD.Tables.Item(0).Rows.Item(0)
                            'TIPO ENCOMENDA
                            CodTipoEncomenda.Tag = If(Not .IsNull("CodTipRqc"), .Item("CodTipRqc"), "")
                            ' Pattern used for type, delivery place, payment condition and
                            ' currency: the stored code goes into the control's Tag first, then
                            ' the matching load routine is called.
                            CarregarTipoEncomenda()

                            'CÓDIGO ENCOMENDA
                            CodEstrutura.Text = If(Not .IsNull("NroRqcEnc"), CInt(.Item("NroRqcEnc")).ToString("000000"), "")

                            ' Read before the status block because the EMI and PAR texts and
                            ' colours depend on it.
                            EncAnulada = If(Not .IsNull("FlgAnulda"), CBool(.Item("FlgAnulda")), False)

                            'ESTADO ENCOMENDA
                            If Not .IsNull("StaRqcEnc") AndAlso (.Item("StaRqcEnc").ToString.ToUpper = "DRF") Then
                                ' Recognised codes are DRF, ENC, EMI, PAR and REC, compared in
                                ' upper case. Each one sets EstadoOrigem and the label Tag to the
                                ' same code. A null or unknown value leaves EstadoOrigem and the
                                ' label unchanged.
                                EstadoOrigem = "DRF"

                                EstadoEncomenda.Tag = "DRF"
                                EstadoEncomenda.Text = Funções.LoadString("F5125")
                                EstadoEncomenda.ForeColor = Color.MidnightBlue
                            ElseIf Not .IsNull("StaRqcEnc") AndAlso (.Item("StaRqcEnc").ToString.ToUpper = "ENC") Then
                                EstadoOrigem = "ENC"

                                EstadoEncomenda.Tag = "ENC"
                                EstadoEncomenda.Text = Funções.LoadString("F2699")
                                EstadoEncomenda.ForeColor = Color.MidnightBlue
                            ElseIf Not .IsNull("StaRqcEnc") AndAlso (.Item("StaRqcEnc").ToString.ToUpper = "EMI") Then
                                EstadoOrigem = "EMI"

                                EstadoEncomenda.Tag = "EMI"
                                ' For a cancelled EMI order, the cancellation text is appended in
                                ' upper case and the label turns brown.
                                EstadoEncomenda.Text = Funções.LoadString("F2670") + If(EncAnulada, " / " + Funções.LoadString("F4071").ToUpper, "")
                                EstadoEncomenda.ForeColor = If(EncAnulada, Color.Brown, Color.MidnightBlue)
                            ElseIf Not .IsNull("StaRqcEnc") AndAlso (.Item("StaRqcEnc").ToString.ToUpper = "PAR") Then
                                EstadoOrigem = "PAR"

                                EstadoEncomenda.Tag = "PAR"
                                ' For a cancelled PAR order, the base text itself switches to
                                ' another resource string before the cancellation text is
                                ' appended.
                                EstadoEncomenda.Text = If(EncAnulada, Funções.LoadString("F4072") + " / " + Funções.LoadString("F4071").ToUpper, Funções.LoadString("F2671"))
                                EstadoEncomenda.ForeColor = If(EncAnulada, Color.Brown, Color.MidnightBlue)
                            ElseIf Not .IsNull("StaRqcEnc") AndAlso (.Item("StaRqcEnc").ToString.ToUpper = "REC") Then
                                EstadoOrigem = "REC"

                                EstadoEncomenda.Tag = "REC"
                                EstadoEncomenda.Text = Funções.LoadString("F2672")
                                EstadoEncomenda.ForeColor = Color.MidnightBlue
                            End If

                            ' Called only after the status Tag is set.
                            VerificarEstadoEncomenda()

                            'DESCRIÇÃO ENCOMENDA
                            DscEncomenda.Text = If(Not .IsNull("DscRqcEnc"), .Item("DscRqcEnc"), "")

                            'RESPONSÁVEL ENCOMENDA
                            RegResponsavel.CodFuncionario = If(Not .IsNull("CodFunCnr"), CStr(.Item("CodFunCnr")), "")
                            RegResponsavel.NomFuncionario = If(Not .IsNull("NomFunCnr"), CStr(.Item("NomFunCnr")), "")

                            ' The display text is built only when both code and name are
                            ' non-empty, giving "code - name". Otherwise it is cleared.
                            If Not String.IsNullOrEmpty(RegResponsavel.CodFuncionario) And Not String.IsNullOrEmpty(RegResponsavel.NomFuncionario) Then
                                RegResponsavel.Texto = RegResponsavel.CodFuncionario + " - " + RegResponsavel.NomFuncionario
                            Else
                                RegResponsavel.Texto = ""
                            End If

                            ' A null flag counts as active.
                            RegResponsavel.Inactivo = If(Not .IsNull("Op4SnhUsr"), .Item("Op4SnhUsr"), False)

                            CodResponsavel.Tag = RegResponsavel.CodFuncionario
                            CodResponsavel.Text = RegResponsavel.Texto.ToUpper
                            ' Greyed only when the person is inactive and the product is AWW, IWW
                            ' or MWW.
                            CodResponsavel.ForeColor = If(RegResponsavel.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.ControlText)

                            'FORNECEDOR
                            CodIntFornecedor = If(Not .IsNull("CodForNcd"), CStr(.Item("CodForNcd")), "")

                            'LOCAL ENTREGA
                            CodLocalEntrega.Tag = If(Not .IsNull("CodLclEnt"), .Item("CodLclEnt"), "")
                            CarregarLocalEntrega()

                            'CONDIÇÃO DE PAGAMENTO
                            CodCondPagamento.Tag = If(Not .IsNull("CodCndPag"), .Item("CodCndPag"), "")
                            CarregarCondPagamento()

                            'MOEDA
                            CodMoeda.Tag = If(Not .IsNull("CodMoeda_"), .Item("CodMoeda_"), "")
                            ' The lines that follow format dates with Propriedades.DateFormat, or
                            ' leave them empty when null. Priority is used as the combo index only
                            ' when it is 0 to 3; a null or out-of-range value, such as 7, selects
                            ' index 2.
                            CarregarMoeda()

                            'DATA ENCOMENDA
                            DataEnc.DateValue = If(Not .IsNull("DatRqcEnc"), CDate(.Item("DatRqcEnc")).ToString(Propriedades.DateFormat), "")

                            'PRIORIDADE ENCOMENDA
                            CBPrioridade.SelectedIndex = If(Not .IsNull("PriRqcEnc") AndAlso ((CInt(.Item("PriRqcEnc")) >= 0) And (CInt(.Item("PriRqcEnc")) <= 3)), CInt(.Item("PriRqcEnc")), 2)

                            'DATA NECESSIDADE
                            DataEncNcs.DateValue = If(Not .IsNull("DatNcdEnc"), CDate(.Item("DatNcdEnc")).ToString(Propriedades.DateFormat), "")

                            'REFERENCIA FORNECEDOR
                            RefFornecedor.Text = If(Not .IsNull("RefForNcd"), .Item("RefForNcd"), "")

                            'CONDIÇÕES ESPECIAIS
                            CondEspeciais.Text = If(Not .IsNull("CndEspEnc"), .Item("CndEspEnc"), "")

                            'CÓDIGO ENCOMENDA 01
                            If EncParam.CodEnc01AgregaValores Then
                                ' In list mode, a stored value missing from the combo leaves the
                                ' selection unchanged, and a null or empty value selects the first
                                ' entry. In text mode the value is copied as is. The same rule
                                ' applies to the second code below.
                                If Not .IsNull("NomEmpres") AndAlso .Item("NomEmpres") <> "" Then
                                    If CBCodEnc01.Items.IndexOf(.Item("NomEmpres")) <> -1 Then CBCodEnc01.SelectedIndex = CBCodEnc01.Items.IndexOf(.Item("NomEmpres"))
                                Else
                                    CBCodEnc01.SelectedIndex = 0
                                End If
                            Else
                                TBCodEnc01.Text = If(Not .IsNull("NomEmpres"), .Item("NomEmpres"), "")
                            End If

                            'CÓDIGO ENCOMENDA 02
                            If EncParam.CodEnc02AgregaValores Then
                                If Not .IsNull("SitEncome") AndAlso .Item("SitEncome") <> "" Then
                                    If CBCodEnc02.Items.IndexOf(.Item("SitEncome")) <> -1 Then CBCodEnc02.SelectedIndex = CBCodEnc02.Items.IndexOf(.Item("SitEncome"))
                                Else
                                    CBCodEnc02.SelectedIndex = 0
                                End If
                            Else
                                TBCodEnc02.Text = If(Not .IsNull("SitEncome"), .Item("SitEncome"), "")
                            End If

                            'OBSERVAÇÕES ENCOMENDA
                            Observacoes.Text = If(Not .IsNull("ObsRqcEnc"), .Item("ObsRqcEnc"), "")

                            'TOTAL ARTIGOS
                            TotArtigos.Tag = If(Not .IsNull("VlrTotArt"), CDbl(.Item("VlrTotArt")), "")
                            ' Tag keeps the raw Double for calculations and Text shows it through
                            ' ToDecimal. A null total leaves both empty. The three other totals
                            ' follow the same rule.
                            TotArtigos.Text = If(Not .IsNull("VlrTotArt"), CDbl(.Item("VlrTotArt")).ToDecimal, "")

                            'TOTAL SERVIÇOS
                            TotOutros.Tag = If(Not .IsNull("VlrTotSrv"), CDbl(.Item("VlrTotSrv")), "")
                            TotOutros.Text = If(Not .IsNull("VlrTotSrv"), CDbl(.Item("VlrTotSrv")).ToDecimal, "")

                            'TOTAL CUSTOS
                            TotCustos.Tag = If(Not .IsNull("VlrTotCst"), CDbl(.Item("VlrTotCst")), "")
                            TotCustos.Text = If(Not .IsNull("VlrTotCst"), CDbl(.Item("VlrTotCst")).ToDecimal, "")

                            'TOTAL ENCOMENDA
                            Total.Tag = If(Not .IsNull("VlrTotEnc"), CDbl(.Item("VlrTotEnc")), "")
                            Total.Text = If(Not .IsNull("VlrTotEnc"), CDbl(.Item("VlrTotEnc")).ToDecimal, "")
                        End With
                    Catch ex As Exception
                        With New Erro() With {.Produto = Principal.Produto}
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If

            ' Empties the DataSet before Using disposes it.
            BD.Clear()
        End Using

        ' These reloads sit outside the Using block, so they run whether or not a header row was
        ' found.
        CarregarEnc()

        CarregarEncCustos()
        CarregarEncConsultas()
        CarregarPedidosCompra()
        CarregarEncDocumentos()
        CarregarEncNotasAdicionais()

        'CALCULAR AS VARIAVEIS DOS CUSTOS
        CalcularCustoArtigosRec()
        ' Received-cost variants, unlike the order-cost routines used when a request is added.
        CalcularCustoOutrosRec()

        ' Restored only after all loads and calculations have finished.
        Alterar = True
    End Sub

    ''' <summary>
    ''' Copies the reusable fields of the order given by CodEncomenda into the form: type,
    ''' description, responsible, supplier, delivery place, payment condition, currency, priority,
    ''' supplier reference, special conditions, the two codes and notes. Number, status,
    ''' cancellation flag, dates, totals and dependent lists are not read, so the form's current
    ''' values for these remain.
    ''' </summary>
    Public Sub LerEncomendaRepetir(ByVal CodEncomenda As Integer)
        Dim Sql As String = String.Empty

        Alterar = False

        Sql = "SELECT " &
              "ReqEnc.CodTipRqc, " &
              "ReqEnc.DscRqcEnc, " &
              "ReqEnc.PriRqcEnc, " &
              "ReqEnc.CodFunCnr, " &
              "Funcionario.NomFunCnr, " &
              "Funcionario.Op4SnhUsr, " &
              "ReqEnc.CodForNcd, " &
              "ReqEnc.RefForNcd, " &
              "ReqEnc.CodLclEnt, " &
              "ReqEnc.CodCndPag, " &
              "ReqEnc.CodMoeda_, " &
              "ReqEnc.CndEspEnc, " &
              "ReqEnc.NomEmpres, " &
              "ReqEnc.SitEncome, " &
              "ReqEnc.ObsRqcEnc " &
              "FROM (ReqEnc LEFT JOIN Funcionario ON ReqEnc.CodFunCnr = Funcionario.CodFunCnr) " &
              "WHERE ReqEnc.UltRqcEnc = " + CodEncomenda.ToString()

        Using BD As DataSet = Funções.BDSelect(Sql)
            If BD.Tables.Count <> 0 Then
                If BD.Tables.Item(0).Rows.Count <> 0 Then
                    Try
                        With BD.Tables.Item(0).Rows.Item(0)
                            'TIPO ENCOMENDA
                            CodTipoEncomenda.Tag = If(Not .IsNull("CodTipRqc"), .Item("CodTipRqc"), "")

                            'DESCRIÇÃO ENCOMENDA
                            DscEncomenda.Text = If(Not .IsNull("DscRqcEnc"), .Item("DscRqcEnc"), "")

                            'RESPONSÁVEL ENCOMENDA
                            RegResponsavel.CodFuncionario = If(Not .IsNull("CodFunCnr"), CStr(.Item("CodFunCnr")), "")
                            RegResponsavel.NomFuncionario = If(Not .IsNull("NomFunCnr"), CStr(.Item("NomFunCnr")), "")

                            ' There is no else branch, so when code or name is missing the display
                            ' text keeps whatever RegResponsavel held before.
                            If Not String.IsNullOrEmpty(RegResponsavel.CodFuncionario) And Not String.IsNullOrEmpty(RegResponsavel.NomFuncionario) Then
                                RegResponsavel.Texto = RegResponsavel.CodFuncionario + " - " + RegResponsavel.NomFuncionario
                            End If

                            RegResponsavel.Inactivo = If(Not .IsNull("Op4SnhUsr"), .Item("Op4SnhUsr"), False)

                            CodResponsavel.Tag = RegResponsavel.CodFuncionario
                            CodResponsavel.Text = RegResponsavel.Texto.ToUpper
                            ' The greying rule matches LerEncomenda: inactive and product AWW, IWW
                            ' or MWW.
                            CodResponsavel.ForeColor = If(RegResponsavel.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.ControlText)

                            'FORNECEDOR
                            CodIntFornecedor = If(Not .IsNull("CodForNcd"), CStr(.Item("CodForNcd")), "")

                            'LOCAL ENTREGA
                            CodLocalEntrega.Tag = If(Not .IsNull("CodLclEnt"), .Item("CodLclEnt"), "")
                            CarregarLocalEntrega()

                            'CONDIÇÃO DE PAGAMENTO
                            CodCondPagamento.Tag = If(Not .IsNull("CodCndPag"), .Item("CodCndPag"), "")
                            CarregarCondPagamento()

                            'MOEDA
                            CodMoeda.Tag = If(Not .IsNull("CodMoeda_"), .Item("CodMoeda_"), "")
                            CarregarMoeda()

                            'PRIORIDADE ENCOMENDA
                            CBPrioridade.SelectedIndex = If(Not .IsNull("PriRqcEnc") AndAlso ((CInt(.Item("PriRqcEnc")) >= 0) And (CInt(.Item("PriRqcEnc")) <= 3)), CInt(.Item("PriRqcEnc")), 2)

                            'REFERENCIA FORNECEDOR
                            RefFornecedor.Text = If(Not .IsNull("RefForNcd"), .Item("RefForNcd"), "")

                            'CONDIÇÕES ESPECIAIS
                            CondEspeciais.Text = If(Not .IsNull("CndEspEnc"), .Item("CndEspEnc"), "")

                            'CÓDIGO ENCOMENDA 01
                            If EncParam.CodEnc01AgregaValores Then
                                If Not .IsNull("NomEmpres") AndAlso .Item("NomEmpres") <> "" Then
                                    If CBCodEnc01.Items.IndexOf(.Item("NomEmpres")) <> -1 Then CBCodEnc01.SelectedIndex = CBCodEnc01.Items.IndexOf(.Item("NomEmpres"))
                                Else
                                    CBCodEnc01.SelectedIndex = 0
                                End If
                            Else
                                TBCodEnc01.Text = If(Not .IsNull("NomEmpres"), .Item("NomEmpres"), "")
                            End If

                            'CÓDIGO ENCOMENDA 02
                            If EncParam.CodEnc02AgregaValores Then
                                If Not .IsNull("SitEncome") AndAlso .Item("SitEncome") <> "" Then
                                    If CBCodEnc02.Items.IndexOf(.Item("SitEncome")) <> -1 Then CBCodEnc02.SelectedIndex = CBCodEnc02.Items.IndexOf(.Item("SitEncome"))
                                Else
                                    CBCodEnc02.SelectedIndex = 0
                                End If
                            Else
                                TBCodEnc02.Text = If(Not .IsNull("SitEncome"), .Item("SitEncome"), "")
                            End If

                            'OBSERVAÇÕES ENCOMENDA
                            Observacoes.Text = If(Not .IsNull("ObsRqcEnc"), .Item("ObsRqcEnc"), "")
                        End With
                    Catch ex As Exception
                        With New Erro() With {.Produto = Principal.Produto}
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If

            ' Emptied before disposal, as in LerEncomenda.
            BD.Clear()
        End Using

        Alterar = True
        ' The type Tag was set at the start, but its load routine runs last, after Alterar is
        ' already True again, unlike in LerEncomenda.
        CarregarTipoEncomenda()
    End Sub

End Class
