' Load handler for the RegArt cost-item form. It first reads the shared file settings, material
' parameters and currency into form fields, then fills every caption from Funções.LoadString and
' prepares the attached-documents list. After that it reads the string in Me.Tag to pick one of
' several open or include modes. Open modes load an existing record through the matching Abrir…
' method and lock OK when the record is blocked or archived. Include modes reset the movement
' keys, set zero quantities and costs, load the imputation target and rubric, and move focus to
' the first field still to be filled.
Imports System.IO
Imports ObsaRen

Partial Public Class RegArt
    Inherits Form

    ''' <summary>
    ''' The mode blocks below are separate If statements rather than ElseIf. Only one of them runs
    ''' because Me.Tag holds a single string. A Tag that matches none of them leaves the form with
    ''' captions only.
    ''' </summary>
    Private Sub RegArt_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Ficheiros = Propriedades.Ficheiros
        MateriaisParam = Propriedades.MateriaisParam
        ' A non-empty MoedaGlobal overrides the configured monetary unit. For example, if
        ' MoedaGlobal is empty, Propriedades.UnidadeMonetária is used. The result feeds both
        ' currency labels and RegMoeda in every include mode.
        Moeda = If(MoedaGlobal <> "", MoedaGlobal, Propriedades.UnidadeMonetária)
        With Funções
            Me.Text = .LoadString("F0111")
            TBRegisto.Text = .LoadString("F0112")

            GBDocCusto.Text = .LoadString("F0041")
            DocCusto.Text = .LoadString("F0069")
            LBRefDocumento.Text = .LoadString("F0767") & ":"
            LBDscDocCusto.Text = .LoadString("F0012") & ":"
            Fornecedor.Text = .LoadString("F0013")
            LBRef01.Text = .LoadString("F0087") & ":"
            LBRef02.Text = .LoadString("F0088") & ":"

            GBArtigo.Text = .LoadString("F0045")
            OPAplDirecta.Text = .LoadString("F1982")
            OPSaidaArmazem.Text = .LoadString("F1983")
            Funcionario.Text = .LoadString("F2006")
            LBPedArmazem.Text = .LoadString("F4063") & ":"
            Armazem.Text = .LoadString("F1943")
            Artigo.Text = .LoadString("F0045")
            LBLote.Text = .LoadString("F3373") & ":"
            LBData.Text = .LoadString("F0984") & ":"
            LBUnidade.Text = .LoadString("F0166") & ":"
            LBQuantidade.Text = .LoadString("F0117") & ":"
            LBCustoUnitario.Text = .LoadString("F0200") & ":"
            ' The currency code is shown next to the unit-cost and total-cost boxes.
            LBMoedaUnitario.Text = Moeda
            LBTXIVA.Text = .LoadString("F0138") & " %:"
            LBCustoTotal.Text = .LoadString("F0672") & ":"
            LBMoedaTotal.Text = Moeda

            GBImputação.Text = .LoadString("F0049")
            OT.Text = .LoadString("F0050")
            LBEstadoOT.Text = .LoadString("F0095") & ":"
            ' The object caption switches to string F0617 only when Produto is "AWW" or "AWWE".
            ' Every other product gets F0051.
            Objecto.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051"))

            ' The imputation target (cost centre or client) is preset from the login entity only
            ' outside the OT-record and request-exit modes. Those modes call DesactivarImputação
            ' later instead.
            If Me.Tag <> "AbrirRegistoOT" And Me.Tag <> "IncluirRegistoOT" And Me.Tag <> "IncluirSaidaPedido" Then
                ' An empty or "CenCusto" login-entity tag makes a cost centre the target. When the
                ' login entity carries a code, the split button is hidden and the code is stored
                ' in CodCenCusto.Tag, so CarregarCentroCusto loads that fixed value in the include
                ' modes.
                If String.IsNullOrEmpty(LoginEntidade.Tag) Or LoginEntidade.Tag = "CenCusto" Then
                    CenCusto.Tag = "CenCusto"
                    CenCusto.Text = .LoadString("F0052")
                    If LoginEntidade.CodeText <> "" Then
                        CenCusto.ShowSplit = False
                        CodCenCusto.Tag = LoginEntidade.CodeText
                    End If
                End If
                ' Same preset as above, with a client as the imputation target instead of a cost
                ' centre.
                If LoginEntidade.Tag = "Cliente" Then
                    CenCusto.Tag = "Cliente"
                    CenCusto.Text = .LoadString("F0053")
                    If LoginEntidade.CodeText <> "" Then
                        CenCusto.ShowSplit = False
                        CodCenCusto.Tag = LoginEntidade.CodeText
                    End If
                End If
            End If

            Rubrica.Text = .LoadString("F0054")
            TBObservacoes.Text = .LoadString("F0134")

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            TBDocumentos.Text = .LoadString("F0224")
            CenCustoMenuItem.Text = .LoadString("F0141")
            ClienteMenuItem.Text = .LoadString("F0053")
            IncluirDocumentoMenuItem.Text = .LoadString("F0047")
            AbrirDocumentoMenuItem.Text = .LoadString("F0086")
            ExcluirDocumentoMenuItem.Text = .LoadString("F0089")

            ToolTip.ToolTipTitle = .LoadString("F1951") & ":"
            ToolTipLote.SetToolTip(Lote, .LoadString("F3388"))
        End With
        ' Tooltips on the three document buttons repeat the captions of the matching context-menu
        ' items.
        With ToolTipDoc
            .SetToolTip(IncluirDocumento, Funções.LoadString("F0047"))
            .SetToolTip(AbrirDocumento, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirDocumento, Funções.LoadString("F0089"))
        End With

        ' The documents list has one wide column. CSDocumentos is set up to sort it as plain text,
        ' not as dates or numbers, ascending on column 0, before the sorter is attached and
        ' applied.
        With LVDocumentos
            .Clear()
            .Columns.Add(Funções.LoadString("F0659"), 650, HorizontalAlignment.Left)
            CSDocumentos.Data = False
            CSDocumentos.Numeric = False
            CSDocumentos.SortColumn = 0
            CSDocumentos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSDocumentos
            .Sort()
            Funções.RedimListView(LVDocumentos)
            ' The include-document button and menu item are enabled only when document copying is
            ' on and the target folder exists. With copying off, their enabled state is left as it
            ' already was.
            If Ficheiros.CopiarDocumentos Then
                If Directory.Exists(Ficheiros.PastaDocumentos) Then
                    IncluirDocumento.Enabled = True
                    IncluirDocumentoMenuItem.Enabled = True
                Else
                    IncluirDocumento.Enabled = False
                    IncluirDocumentoMenuItem.Enabled = False
                End If
            End If
        End With
        ' These are cumulative end positions of each level in an auto-dotted article code, with
        ' one separator added between levels. Example: with 2, 3 and 2 digits, NClasse is 2,
        ' NFamilia is 2+1+3=6 and NSubFamilia is 6+1+2=9.
        If Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ' Fills the TXIVA selector with the available VAT rates before any record values are
        ' loaded into it.
        Funções.CarregarIVACadap(TXIVA)


        ' Opening an item from a cost document hides record navigation and freezes the
        ' cost-document group, because the document is fixed by the caller. OK stays usable only
        ' if the record is not locked, not login-locked and its document is not archived. Aplicar
        ' always starts disabled.
        If Me.Tag = "AbrirDocItemCusto" Then
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            GBDocCusto.Enabled = False
            AbrirDocItemCusto()
            If RegBloqueado Or RegBloqueadoLogin Or DocCustoArquivado Then
                OK.Enabled = False
            End If
            Aplicar.Enabled = False
        End If
        ' Same as the document variant, except the cost-document group stays editable.
        If Me.Tag = "AbrirItemCusto" Then
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            AbrirItemCusto()
            If RegBloqueado Or RegBloqueadoLogin Or DocCustoArquivado Then
                OK.Enabled = False
            End If
            Aplicar.Enabled = False
        End If
        ' OrElse skips the VerificarCORC permission check when TipoCusto is off. The cost-document
        ' group is enabled only when both conditions pass. The same rule repeats in the modes
        ' below.
        If Me.Tag = "AbrirArtigo" Then
            CenCusto.Tag = "CenCusto"
            CenCusto.Text = Funções.LoadString("F0141")
            If Not Propriedades.TipoCusto OrElse Not VerificarCORC( _
                Utilizador, False) Then GBDocCusto.Enabled = False
            AbrirRegisto()
            If RegBloqueado Or RegBloqueadoLogin Or DocCustoArquivado Then
                OK.Enabled = False
            End If
            Aplicar.Enabled = False
        End If
        ' Imputation is disabled before the OT record is loaded, so the cost is tied to the OT and
        ' not to a cost centre or client.
        If Me.Tag = "AbrirRegistoOT" Then
            If Not Propriedades.TipoCusto OrElse Not VerificarCORC( _
                Utilizador, False) Then GBDocCusto.Enabled = False
            DesactivarImputação()
            AbrirRegistoOT()
            If RegBloqueado Or RegBloqueadoLogin Or DocCustoArquivado Then
                OK.Enabled = False
            End If
            Aplicar.Enabled = False
        End If
        ' In this mode only RegBloqueado and DocCustoArquivado disable OK. RegBloqueadoLogin is
        ' not checked here.
        If Me.Tag = "AbrirSaidaArmazem" Then
            Me.Text = Funções.LoadString("F1983") & " - " & Funções.LoadString("F0045")
            CenCusto.Tag = "CenCusto"
            CenCusto.Text = Funções.LoadString("F0141")
            If Not Propriedades.TipoCusto OrElse Not VerificarCORC( _
                Utilizador, False) Then GBDocCusto.Enabled = False
            AbrirSaidaArmazem()
            If RegBloqueado Or DocCustoArquivado Then
                OK.Enabled = False
            End If
            Aplicar.Enabled = False
        End If
        ' Opening a request exit follows the warehouse-exit rules, with a different window title.
        If Me.Tag = "AbrirSaidaPedido" Then
            Me.Text = Funções.LoadString("F1983")
            CenCusto.Tag = "CenCusto"
            CenCusto.Text = Funções.LoadString("F0141")
            If Not Propriedades.TipoCusto OrElse Not VerificarCORC( _
                Utilizador, False) Then GBDocCusto.Enabled = False
            AbrirSaidaPedido()
            If RegBloqueado Or DocCustoArquivado Then
                OK.Enabled = False
            End If
            Aplicar.Enabled = False
        End If

        ' An empty CodIntDocCustoBD together with CodIntMovimento = -1 mark a record that has not
        ' been stored yet. Saving code can rely on these values to tell an insert from an update.
        ' The same pair is reset in every include mode.
        If Me.Tag = "IncluirDocItemCusto" Then
            Me.Text = Funções.LoadString("F0800")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CodIntDocCustoBD = ""
            CodIntMovimento = -1
            GBDocCusto.Enabled = False
            DocCustoArquivado = False
            ' When the item comes from an order (CodIntEncomenda not -1), the movement is forced
            ' to direct application, warehouse exit is blocked and the article code becomes
            ' read-only.
            If CodIntEncomenda <> -1 Then
                OPAplDirecta.Checked = True
                OPSaidaArmazem.Enabled = False
                CodArtigo.ReadOnly = True
            Else
                OPAplDirecta.Checked = True
            End If
            ' Each numeric box keeps its raw value in Tag and its formatted text in Text. For
            ' example, the unit cost shows as "0.000" through the "#,##0.000" mask.
            Quantidade.Tag = 0
            Quantidade.Text = 0.ToString
            CustoUnitario.Tag = 0
            CustoUnitario.Text = 0.ToString("#,##0.000")
            CustoTotal.Tag = 0
            CustoTotal.Text = 0.ToDecimal
            ' A new record starts in the form's currency at an exchange rate of 1.
            RegMoeda.CodMoeda = Moeda : RegMoeda.Valor = 1
            If CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If
            ' The default rubric follows the movement type: RubArtigos for direct application and
            ' RubSaidas for warehouse exit. CarregarRubrica then loads whichever code was stored
            ' in CodRubrica.Tag.
            If OPAplDirecta.Checked Then
                CodRubrica.Tag = Propriedades.RubArtigos
            ElseIf OPSaidaArmazem.Checked Then
                CodRubrica.Tag = Propriedades.RubSaidas
            End If
            CarregarRubrica()
            ' Focus goes to the first empty, enabled field in this order: cost document, then
            ' employee, otherwise the article. And evaluates both sides, but the result is the
            ' same.
            If String.IsNullOrEmpty(CodDocCusto.Tag) And CodDocCusto.Enabled Then
                ActiveControl = CodDocCusto
            ElseIf String.IsNullOrEmpty(CodFuncionario.Tag) And CodFuncionario.Enabled Then
                ActiveControl = CodFuncionario
            Else
                ActiveControl = CodArtigo
            End If
            Aplicar.Enabled = False
        End If
        ' A user who passes VerificarMATS gets warehouse exit preselected. Everyone else gets
        ' direct application. The date and time default to now.
        If Me.Tag = "IncluirItemCusto" Then
            Me.Text = Funções.LoadString("F0800")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CodIntDocCustoBD = ""
            DocCustoArquivado = False
            CodIntMovimento = -1
            If VerificarMATS(Utilizador, False) Then
                OPSaidaArmazem.Checked = True
            Else
                OPAplDirecta.Checked = True
            End If
            Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            Hora.Text = Now.ToString("HH:mm")
            Quantidade.Tag = 0
            Quantidade.Text = 0.ToString
            CustoUnitario.Tag = 0
            CustoUnitario.Text = 0.ToString("#,##0.000")
            CustoTotal.Tag = 0
            CustoTotal.Text = 0.ToDecimal
            RegMoeda.CodMoeda = Moeda : RegMoeda.Valor = 1
            If CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If
            If OPAplDirecta.Checked Then
                CodRubrica.Tag = Propriedades.RubArtigos
            ElseIf OPSaidaArmazem.Checked Then
                CodRubrica.Tag = Propriedades.RubSaidas
            End If
            CarregarRubrica()
            If String.IsNullOrEmpty(CodDocCusto.Tag) And CodDocCusto.Enabled Then
                ActiveControl = CodDocCusto
            ElseIf String.IsNullOrEmpty(CodFuncionario.Tag) And CodFuncionario.Enabled Then
                ActiveControl = CodFuncionario
            Else
                ActiveControl = CodArtigo
            End If
            Aplicar.Enabled = False
        End If
        ' Same as IncluirItemCusto, with the cost-document permission check added. In the Parque
        ' module the object is also loaded. VerificarOrigem runs after the imputation target is
        ' loaded and before the rubric is chosen from the checked option.
        If Me.Tag = "IncluirArtigo" Then
            Me.Text = Funções.LoadString("F0800")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If Not Propriedades.TipoCusto OrElse Not VerificarCORC( _
                Utilizador, False) Then GBDocCusto.Enabled = False
            CodIntDocCustoBD = ""
            DocCustoArquivado = False
            CodIntMovimento = -1
            If VerificarMATS(Utilizador, False) Then
                OPSaidaArmazem.Checked = True
            Else
                OPAplDirecta.Checked = True
            End If
            Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            Hora.Text = Now.ToString("HH:mm")
            Quantidade.Tag = 0
            Quantidade.Text = 0.ToString
            CustoUnitario.Tag = 0
            CustoUnitario.Text = 0.ToString("#,##0.000")
            CustoTotal.Tag = 0
            CustoTotal.Text = 0.ToDecimal
            RegMoeda.CodMoeda = Moeda : RegMoeda.Valor = 1
            If CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If
            If Modulo = "Parque" Then CarregarObjecto()
            VerificarOrigem()
            If OPAplDirecta.Checked Then
                CodRubrica.Tag = Propriedades.RubArtigos
            ElseIf OPSaidaArmazem.Checked Then
                CodRubrica.Tag = Propriedades.RubSaidas
            End If
            CarregarRubrica()
            If String.IsNullOrEmpty(CodDocCusto.Tag) And CodDocCusto.Enabled Then
                ActiveControl = CodDocCusto
            ElseIf String.IsNullOrEmpty(CodFuncionario.Tag) And CodFuncionario.Enabled Then
                ActiveControl = CodFuncionario
            Else
                ActiveControl = CodArtigo
            End If
            Aplicar.Enabled = False
        End If
        ' A "PR" OT state disables both movement options. The AndAlso at the next decision then
        ' skips VerificarMATS and leaves direct application checked.
        If Me.Tag = "IncluirRegistoOT" Then
            Me.Text = Funções.LoadString("F0800")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If Not Propriedades.TipoCusto OrElse Not VerificarCORC( _
                Utilizador, False) Then GBDocCusto.Enabled = False
            CodIntDocCustoBD = ""
            DocCustoArquivado = False
            CodIntMovimento = -1
            If EstadoOT.Tag = "PR" Then
                OPAplDirecta.Enabled = False
                OPSaidaArmazem.Enabled = False
            End If
            If EstadoOT.Tag <> "PR" AndAlso VerificarMATS( _
                Utilizador, False) Then
                OPSaidaArmazem.Checked = True
            Else
                OPAplDirecta.Checked = True
            End If
            ' Date and time are filled only when empty, so values preset by the caller for the OT
            ' are kept. Aplicar is not touched in this mode.
            If String.IsNullOrEmpty(Data.DateValue) Then _
                Data.DateValue = Now.ToString(Propriedades.DateFormat)
            If String.IsNullOrEmpty(Hora.Text) Then _
                Hora.Text = Now.ToString("HH:mm")
            Quantidade.Tag = 0
            Quantidade.Text = 0.ToString
            CustoUnitario.Tag = 0
            CustoUnitario.Text = 0.ToString("#,##0.000")
            CustoTotal.Tag = 0
            CustoTotal.Text = 0.ToDecimal
            RegMoeda.CodMoeda = Moeda : RegMoeda.Valor = 1
            DesactivarImputação()
            If OPAplDirecta.Checked Then
                CodRubrica.Tag = Propriedades.RubArtigos
            ElseIf OPSaidaArmazem.Checked Then
                CodRubrica.Tag = Propriedades.RubSaidas
            End If
            CarregarRubrica()
            If String.IsNullOrEmpty(CodDocCusto.Tag) And CodDocCusto.Enabled Then
                ActiveControl = CodDocCusto
            ElseIf String.IsNullOrEmpty(CodFuncionario.Tag) And CodFuncionario.Enabled Then
                ActiveControl = CodFuncionario
            Else
                ActiveControl = CodArtigo
            End If
        End If
        ' The OT is loaded first, then imputation is disabled, so the item is charged to that OT.
        If Me.Tag = "IncluirProjecto" Then
            Me.Text = Funções.LoadString("F0800")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If Not Propriedades.TipoCusto OrElse Not VerificarCORC( _
                Utilizador, False) Then GBDocCusto.Enabled = False
            CodIntDocCustoBD = ""
            DocCustoArquivado = False
            CodIntMovimento = -1
            If VerificarMATS(Utilizador, False) Then
                OPSaidaArmazem.Checked = True
            Else
                OPAplDirecta.Checked = True
            End If
            If String.IsNullOrEmpty(Data.DateValue) Then _
                Data.DateValue = Now.ToString(Propriedades.DateFormat)
            If String.IsNullOrEmpty(Hora.Text) Then _
                Hora.Text = Now.ToString("HH:mm")
            Quantidade.Tag = 0
            Quantidade.Text = 0.ToString
            CustoUnitario.Tag = 0
            CustoUnitario.Text = 0.ToString("#,##0.000")
            CustoTotal.Tag = 0
            CustoTotal.Text = 0.ToDecimal
            RegMoeda.CodMoeda = Moeda : RegMoeda.Valor = 1
            CarregarOT()
            DesactivarImputação()
            If OPAplDirecta.Checked Then
                CodRubrica.Tag = Propriedades.RubArtigos
            ElseIf OPSaidaArmazem.Checked Then
                CodRubrica.Tag = Propriedades.RubSaidas
            End If
            CarregarRubrica()
            If String.IsNullOrEmpty(CodDocCusto.Tag) And CodDocCusto.Enabled Then
                ActiveControl = CodDocCusto
            ElseIf String.IsNullOrEmpty(CodFuncionario.Tag) And CodFuncionario.Enabled Then
                ActiveControl = CodFuncionario
            Else
                ActiveControl = CodArtigo
            End If
        End If
        ' This mode allows warehouse exits only. The warehouse is fixed to the configured default
        ' and locked.
        If Me.Tag = "IncluirSaidaArmazem" Then
            Me.Text = Funções.LoadString("F3850") & " - " & Funções.LoadString("F0045")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If Not Propriedades.TipoCusto OrElse Not VerificarCORC( _
                Utilizador, False) Then GBDocCusto.Enabled = False
            CodIntDocCustoBD = ""
            DocCustoArquivado = False
            CodIntMovimento = -1
            OPAplDirecta.Enabled = False
            OPSaidaArmazem.Checked = True
            CodArmazem.Tag = Propriedades.Armazem
            CarregarArmazem()
            Armazem.Enabled = False
            CodArmazem.Enabled = False
            RegMoeda.CodMoeda = Moeda : RegMoeda.Valor = 1
            ' The first selected row of the main list supplies the article code.
            ' CarregarArtigoArmazem can then fill the costs.
            If Principal.ListView.SelectedItems.Count <> 0 Then
                CodArtigo.Tag = Principal.ListView.SelectedItems(0).Text
                CarregarArtigoArmazem()
            End If
            Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            Hora.Text = Now.ToString("HH:mm")
            Quantidade.Tag = 0
            Quantidade.Text = 0.ToString
            ' The cost boxes are zeroed only if loading the article left their tags empty, so a
            ' cost loaded from the warehouse is kept.
            If String.IsNullOrEmpty(CustoUnitario.Tag) Then
                CustoUnitario.Tag = 0
                CustoUnitario.Text = 0.ToString("#,##0.000")
            End If
            If String.IsNullOrEmpty(CustoTotal.Tag) Then
                CustoTotal.Tag = 0
                CustoTotal.Text = 0.ToDecimal
            End If
            If CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If
            VerificarOrigem()
            ' The employee defaults to the logged-in user's employee code, unless that code is
            ' "CYBEREN".
            If String.IsNullOrEmpty(CodFuncionario.Tag) And Utilizador.CodFuncionario <> "CYBEREN" Then
                CodFuncionario.Tag = Utilizador.CodFuncionario
                CarregarFuncionario()
            End If
            ' The rubric is always the warehouse-exit rubric here, whatever was loaded before.
            CodRubrica.Tag = Propriedades.RubSaidas
            CarregarRubrica()
            If String.IsNullOrEmpty(CodDocCusto.Tag) And CodDocCusto.Enabled Then
                ActiveControl = CodDocCusto
            ElseIf String.IsNullOrEmpty(CodFuncionario.Tag) And CodFuncionario.Enabled Then
                ActiveControl = CodFuncionario
            Else
                ActiveControl = CodArtigo
            End If
            Aplicar.Enabled = False
        End If
        ' The position counter comes from the selected row of the request's article list, so a
        ' selection must exist before this form opens. For example, the third row of five shows "3
        ' / 5". Navigation controls stay visible in this mode.
        If Me.Tag = "IncluirSaidaPedido" Then
            Me.Text = Funções.LoadString("F3850")
            Reg = RegPedidoMat.LVArtReq.SelectedItems(0).Index
            TotalReg = RegPedidoMat.LVArtReq.Items.Count
            Registo.Text = Reg + 1 & " / " & TotalReg
            If Not Propriedades.TipoCusto OrElse Not VerificarCORC( _
                Utilizador, False) Then GBDocCusto.Enabled = False
            CodIntDocCustoBD = ""
            DocCustoArquivado = False
            CodIntMovimento = -1
            OPAplDirecta.Enabled = False
            OPSaidaArmazem.Checked = True
            ' The request number is padded to seven digits. For example, 42 becomes "0000042".
            PedArmazem.Text = CodIntPedidoMat.ToString("0000000")
            CodArmazem.Tag = Propriedades.Armazem
            CarregarArmazem()
            Armazem.Enabled = False
            CodArmazem.Enabled = False
            ' The imputation source follows a fixed priority: OT, then object, then cost centre,
            ' then client. Only the first one present is loaded.
            If Not String.IsNullOrEmpty(CodOT.Tag) Then
                CarregarOT()
            ElseIf Not String.IsNullOrEmpty(CodObjecto.Tag) Then
                CarregarObjecto()
            ElseIf CenCusto.Tag = "CenCusto" Then
                CenCusto.Text = Funções.LoadString("F0052")
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CenCusto.Text = Funções.LoadString("F0053")
                CarregarCliente()
            End If
            VerificarOrigem()
            If String.IsNullOrEmpty(CodFuncionario.Tag) And Utilizador.CodFuncionario <> "CYBEREN" Then
                CodFuncionario.Tag = Utilizador.CodFuncionario
                CarregarFuncionario()
            End If
            ' A rubric already set by the caller is kept. The exit rubric is only a fallback.
            If String.IsNullOrEmpty(CodRubrica.Tag) Then
                CodRubrica.Tag = Propriedades.RubSaidas
            End If
            CarregarRubrica()
            DesactivarImputação()
            ' The request line is read after imputation is disabled and the rubric is loaded.
            LerSaidaPedidoIncluir()
            ' When the cost document and employee are already filled, focus goes to the quantity,
            ' because the article comes from the request.
            If String.IsNullOrEmpty(CodDocCusto.Tag) And CodDocCusto.Enabled Then
                ActiveControl = CodDocCusto
            ElseIf String.IsNullOrEmpty(CodFuncionario.Tag) And CodFuncionario.Enabled Then
                ActiveControl = CodFuncionario
            Else
                ActiveControl = Quantidade
            End If
        End If
    End Sub


End Class
