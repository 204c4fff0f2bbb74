' Sets up and drives a dialog for entering or editing supply and warehouse-output records, with
' the mode chosen by the form's Tag string. Load reads shared settings, fills every caption
' through Funções.LoadString, prepares the documents list and then runs the block for the single
' matching Tag among eight modes: four "Abrir" modes load an existing record and four "Incluir"
' modes reset the fields for a new one. Aplicar_Click branches on the same Tag to check licence
' and access, then saves through the Gravar or Incluir methods, and after an insert it clears the
' per-record fields so the next record can be typed at once. The other handlers send button
' clicks, F4 and focus changes on the code boxes to the selection and loading methods. Those boxes
' keep the chosen code in Tag while Text may show more.
Imports Microsoft.VisualBasic.PowerPacks
Imports ObsaRen
Imports Mww5G.WindowsControl
Imports System.IO
Imports System.IO.Path
Imports GalteTra.GeralDB
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.IO.Directory

Partial Public Class RegAbast
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The shared settings are copied into form fields first because later steps read them:
    ''' Ficheiros for the documents folder, MateriaisParam for the code segment lengths and Moeda
    ''' for both currency labels. Moeda falls back to Propriedades.UnidadeMonetária only when
    ''' Principal.MoedaGlobal is an empty string.
    ''' </summary>
    Private Sub RegAbast_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Ficheiros = Propriedades.Ficheiros
        MateriaisParam = Propriedades.MateriaisParam
        Moeda = If(Principal.MoedaGlobal <> "", Principal.MoedaGlobal, Propriedades.UnidadeMonetária)

        With Funções
            Text = .LoadString("F0109")
            TBRegisto.Text = .LoadString("F0112")

            GBDocCusto.Text = .LoadString("F0041")
            DocCusto.Text = .LoadString("F0069")
            LBRefDocumento.Text = .LoadString("F0767") & ":"
            LBDscDocCusto.Text = .LoadString("F0012") & ":"
            Fornecedor.Text = .LoadString("F0013")
            LBRef01.Text = .LoadString("F0087") & ":"
            LBRef02.Text = .LoadString("F0088") & ":"

            GBAbastecimento.Text = .LoadString("F0043")
            OPAplDirecta.Text = .LoadString("F1982")
            OPSaidaArmazem.Text = .LoadString("F1983")
            ' Products "AWW" and "AWWE" get different caption keys for Operador here and for
            ' Objecto below. Every other product uses the second key.
            Operador.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300"))
            Armazem.Text = .LoadString("F1943")
            Artigo.Text = .LoadString("F0116")
            LBLote.Text = .LoadString("F3373") & ":"
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            LBData.Text = .LoadString("F0984") & ":"
            LBRegTotal.Text = .LoadString("F2462") & ":"
            LBRegParcial.Text = .LoadString("F2460") & ":"
            LBQuantidade.Text = .LoadString("F0117") & ":"
            LBCustoUnitario.Text = .LoadString("F0118") & ":"
            LBMoedaUnitario.Text = Moeda
            LBTXIVA.Text = .LoadString("F0138") & " %:"
            LBCustoTotal.Text = .LoadString("F0672") & ":"
            LBMoedaTotal.Text = Moeda

            GBImputação.Text = .LoadString("F0049")
            ' The imputation target follows the login entity's Tag: empty or "CenCusto" makes
            ' CenCusto a cost-centre picker, and "Cliente" makes it a client picker. When the
            ' login entity also has a code, the split button is hidden and that code is preset in
            ' CodCenCusto.Tag, so the target stays fixed. Any other Tag leaves CenCusto as the
            ' designer set it.
            If String.IsNullOrEmpty(Principal.LoginEntidade.Tag) Or Principal.LoginEntidade.Tag = "CenCusto" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = .LoadString("F0052")
                If Principal.LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                End If
            End If
            If Principal.LoginEntidade.Tag = "Cliente" Then
                CenCusto.Tag = "Cliente"
                CenCusto.Text = .LoadString("F0053")
                If Principal.LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                End If
            End If
            Rubrica.Text = .LoadString("F0054")
            TBObservações.Text = .LoadString("F0134")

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

        With ToolTipDoc
            .SetToolTip(IncluirDocumento, Funções.LoadString("F0047"))
            .SetToolTip(AbrirDocumento, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirDocumento, Funções.LoadString("F0089"))
        End With

        ' The documents list is rebuilt with a single column. CSDocumentos sorts column 0
        ' ascending as plain text, because Data and Numeric are both False.
        With LVDocumentos
            .Clear()
            .Columns.Add(Funções.LoadString("F0659"), 755, HorizontalAlignment.Left)
            CSDocumentos.Data = False
            CSDocumentos.Numeric = False
            CSDocumentos.SortColumn = 0
            CSDocumentos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSDocumentos
            .Sort()
            Funções.RedimListView(LVDocumentos)
        End With

        ' Adding documents depends on the folder existing only when CopiarDocumentos is on. When
        ' copying is off, both controls keep their designer state.
        If Ficheiros.CopiarDocumentos Then
            If Directory.Exists(Ficheiros.PastaDocumentos) Then
                IncluirDocumento.Enabled = True
                IncluirDocumentoMenuItem.Enabled = True
            Else
                IncluirDocumento.Enabled = False
                IncluirDocumentoMenuItem.Enabled = False
            End If
        End If

        ' With automatic dotted codes, NClasse, NFamilia and NSubFamilia are the cumulative end
        ' positions of each segment, and each later segment adds 1 for its separator. For example,
        ' segment lengths 2, 3 and 2 give 2, 2+1+3=6 and 6+1+2=9.
        If Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        Funções.CarregarIVACadap(TXIVA)

        '-----------------------------------------------------------------------------------------------
        ' Abrir documento de custo da tabela de obras
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "AbrirDocItemCusto" Then
            ' A record opened from a table shows only that record, so the navigation buttons and
            ' the record counter are hidden. The cost-document group is also locked in this mode.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            GBDocCusto.Enabled = False
            AbrirDocItemCusto()
            ' DocCustoArquivado is read only after the loader has run. An archived cost document
            ' leaves OK disabled, and Aplicar starts disabled in every mode.
            If DocCustoArquivado Then
                OK.Enabled = False
            End If
            Aplicar.Enabled = False
        End If

        '-----------------------------------------------------------------------------------------------
        ' Abrir item da obra da tabela de apropriações
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "AbrirItemCusto" Then
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            AbrirItemCusto()
            If DocCustoArquivado Then
                OK.Enabled = False
            End If
            Aplicar.Enabled = False
        End If

        '-----------------------------------------------------------------------------------------------
        ' Abrir registo de entrada num PAR
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "AbrirRegisto" Then
            ' The cost-document group stays editable only when Propriedades.TipoCusto is on and
            ' the CORC licence check passes. OrElse skips the licence call entirely when TipoCusto
            ' is off.
            If Propriedades.TipoCusto = False OrElse Licenciamento.VerificarCORC(Principal.Utilizador, False) = False Then
                GBDocCusto.Enabled = False
            End If
            AbrirRegisto()
            If DocCustoArquivado Then
                OK.Enabled = False
            End If
            Aplicar.Enabled = False
        End If

        '-----------------------------------------------------------------------------------------------
        ' Abrir saída de armazem
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "AbrirSaidaArmazem" Then
            ' In warehouse-output mode the title is replaced and CenCusto is forced to a
            ' cost-centre picker. This overrides whatever the login entity set earlier in Load.
            Text = Funções.LoadString("F1983") & " - " & Funções.LoadString("F0043")
            CenCusto.Tag = "CenCusto"
            CenCusto.Text = Funções.LoadString("F0141")

            If Propriedades.TipoCusto = False OrElse Licenciamento.VerificarCORC(Principal.Utilizador, False) = False Then
                GBDocCusto.Enabled = False
            End If
            AbrirSaidaArmazem()
            If DocCustoArquivado Then
                OK.Enabled = False
            End If
            Aplicar.Enabled = False
        End If

        '-----------------------------------------------------------------------------------------------
        ' Incluir novo documento na obra da tabela de obras
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "IncluirDocItemCusto" Then
            Text = Funções.LoadString("F0769")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            GBDocCusto.Enabled = False

            ' Clearing the stored cost-document code and the archived flag marks the record as
            ' having no saved cost document yet, so OK stays usable.
            CodIntDocCustoBD = ""
            DocCustoArquivado = False

            OPAplDirecta.Checked = True

            ' The current user's employee is preset only when no operator is already set and the
            ' user is not "CYBEREN". And is not short-circuiting, so both conditions are
            ' evaluated.
            If String.IsNullOrEmpty(CodOperador.Tag) And Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                CodOperador.Tag = Principal.Utilizador.CodFuncionario
                CarregarFuncionario()
            End If

            ' Each numeric box keeps its raw value in Tag and its formatted text in Text. Unit
            ' cost is shown with three decimals, while quantity and total use the ToDecimal
            ' format.
            Quantidade.Tag = 0
            Quantidade.Text = 0.ToDecimal()
            CustoUnitario.Tag = 0
            CustoUnitario.Text = 0.ToString("#,##0.000")
            CustoTotal.Tag = 0
            CustoTotal.Text = 0.ToDecimal()

            ' A new record starts in the form's currency at an exchange value of 1.
            RegMoeda.CodMoeda = Moeda
            RegMoeda.Valor = 1.0

            ' The imputation target is loaded according to CenCusto.Tag. If the Tag is neither
            ' "CenCusto" nor "Cliente", nothing is loaded.
            If CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If

            ' New supply records default to the rubric in Propriedades.RubAbastecimentos, while
            ' warehouse outputs use RubSaidas.
            CodRubrica.Tag = Propriedades.RubAbastecimentos
            CarregarRubrica()

            ' The cost-document group is locked in this mode, so focus starts on the object. The
            ' next mode starts on CodDocCusto instead.
            ActiveControl = CodObjecto

            Aplicar.Enabled = False
        End If

        '-----------------------------------------------------------------------------------------------
        ' Incluir novo registo na obra da tabela de obras
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "IncluirItemCusto" Then
            Text = Funções.LoadString("F0769")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            CodIntDocCustoBD = ""
            DocCustoArquivado = False

            OPAplDirecta.Checked = True

            If String.IsNullOrEmpty(CodOperador.Tag) And Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                CodOperador.Tag = Principal.Utilizador.CodFuncionario
                CarregarFuncionario()
            End If

            ' Date and time default to the current moment. The date is passed as text formatted
            ' with Propriedades.DateFormat, and the time as hours and minutes.
            Data.DateValue = Now().Date.ToString(Propriedades.DateFormat)
            Hora.Text = Now.ToString("HH:mm")
            Quantidade.Tag = 0
            Quantidade.Text = 0.ToDecimal()
            CustoUnitario.Tag = 0
            CustoUnitario.Text = 0.ToString("#,##0.000")
            CustoTotal.Tag = 0
            CustoTotal.Text = 0.ToDecimal()

            RegMoeda.CodMoeda = Moeda
            RegMoeda.Valor = 1.0

            If CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If

            CodRubrica.Tag = Propriedades.RubAbastecimentos
            CarregarRubrica()

            ActiveControl = CodDocCusto

            Aplicar.Enabled = False
        End If

        '-----------------------------------------------------------------------------------------------
        ' Incluir novo registo num PAR
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "IncluirRegisto" Then
            Text = Funções.LoadString("F0769")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If Propriedades.TipoCusto = False OrElse Licenciamento.VerificarCORC(Principal.Utilizador, False) = False Then
                GBDocCusto.Enabled = False
            End If
            CodIntDocCustoBD = ""
            DocCustoArquivado = False

            OPAplDirecta.Checked = True

            Data.DateValue = Now().Date.ToString(Propriedades.DateFormat)
            Hora.Text = Now.ToString("HH:mm")
            Quantidade.Tag = 0
            Quantidade.Text = 0.ToDecimal()
            CustoUnitario.Tag = 0
            CustoUnitario.Text = 0.ToString("#,##0.000")
            CustoTotal.Tag = 0
            CustoTotal.Text = 0.ToDecimal()

            RegMoeda.CodMoeda = Moeda
            RegMoeda.Valor = 1.0

            If CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If
            ' Only in the "Parque" module is the object preloaded before the operator and rubric.
            If Principal.Modulo = "Parque" Then
                CarregarObjecto()
            End If

            If String.IsNullOrEmpty(CodOperador.Tag) And Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                CodOperador.Tag = Principal.Utilizador.CodFuncionario
                CarregarFuncionario()
            End If

            CodRubrica.Tag = Propriedades.RubAbastecimentos
            CarregarRubrica()

            ' Focus goes to the first field that still needs input. That is the cost document when
            ' TipoCusto is on and its box is enabled; otherwise the first empty one among
            ' operator, enabled object and enabled article; otherwise RegParcial. And does not
            ' short-circuit, so both sides of each test are evaluated.
            If Propriedades.TipoCusto And CodDocCusto.Enabled Then
                ActiveControl = CodDocCusto
            Else
                If String.IsNullOrEmpty(CodOperador.Tag) Then
                    ActiveControl = CodOperador
                ElseIf String.IsNullOrEmpty(CodObjecto.Tag) And CodObjecto.Enabled Then
                    ActiveControl = CodObjecto
                ElseIf String.IsNullOrEmpty(CodArtigo.Tag) And CodArtigo.Enabled Then
                    ActiveControl = CodArtigo
                Else
                    ActiveControl = RegParcial
                End If
            End If

            Aplicar.Enabled = False
        End If

        '-----------------------------------------------------------------------------------------------
        ' Incluir nova saída de armazém
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "IncluirSaidaArmazem" Then
            Text = Funções.LoadString("F3850") & " - " & Funções.LoadString("F0043")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            If Propriedades.TipoCusto = False OrElse Licenciamento.VerificarCORC(Principal.Utilizador, False) = False Then
                GBDocCusto.Enabled = False
            End If
            CodIntDocCustoBD = ""
            DocCustoArquivado = False
            ' CodIntMovimento -1 marks that no warehouse movement has been saved for this entry.
            ' Aplicar_Click resets it the same way after each insert.
            CodIntMovimento = -1

            ' Warehouse output cannot be switched to direct application. The warehouse is fixed to
            ' Propriedades.Armazem and its controls are locked.
            OPAplDirecta.Enabled = False
            OPSaidaArmazem.Checked = True

            If String.IsNullOrEmpty(CodOperador.Tag) And Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                CodOperador.Tag = Principal.Utilizador.CodFuncionario
                CarregarFuncionario()
            End If

            CodArmazem.Tag = Propriedades.Armazem
            CarregarArmazem()
            Armazem.Enabled = False
            CodArmazem.Enabled = False

            RegMoeda.CodMoeda = Moeda
            RegMoeda.Valor = 1.0

            ' When the main list has a selection, the text of the first selected item is taken as
            ' the article code and loaded with its warehouse data.
            If Principal.ListView.SelectedItems.Count <> 0 Then
                CodArtigo.Tag = Principal.ListView.SelectedItems.Item(0).Text
                CarregarArtigoArmazem()
            End If

            Data.DateValue = Now().Date.ToString(Propriedades.DateFormat)
            Hora.Text = Now.ToString("HH:mm")
            Quantidade.Tag = 0
            Quantidade.Text = 0

            ' Unit cost and total are zeroed only while their Tags are empty, so a value already
            ' present, such as one set by the article load above, is not overwritten.
            If String.IsNullOrEmpty(CustoUnitario.Tag) Then
                CustoUnitario.Tag = 0
                CustoUnitario.Text = 0.ToString("#,##0.000")
            End If

            If String.IsNullOrEmpty(CustoTotal.Tag) Then
                CustoTotal.Tag = 0
                CustoTotal.Text = 0.ToDecimal()
            End If

            If CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If
            ' VerificarOrigem runs after the target is loaded. The context-menu handlers also call
            ' it whenever they switch CenCusto.Tag.
            VerificarOrigem()

            CodRubrica.Tag = Propriedades.RubSaidas
            CarregarRubrica()

            ' Focus goes to an empty, enabled cost document first, then to the operator if none is
            ' set, and otherwise to the object.
            If String.IsNullOrEmpty(CodDocCusto.Tag) And CodDocCusto.Enabled Then
                ActiveControl = CodDocCusto
            Else
                If String.IsNullOrEmpty(CodOperador.Tag) Then
                    ActiveControl = CodOperador
                Else
                    ActiveControl = CodObjecto
                End If
            End If

            Aplicar.Enabled = False
        End If
    End Sub

    Private Sub RegAbast_LocationChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LocationChanged
        ' Moving the form hides the tooltip attached to Quantidade, so it is not left on screen
        ' after the form moves.
        ToolTip.Hide(Quantidade)
    End Sub

    Private Sub AbrirDocumento_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AbrirDocumento.Click, AbrirDocumentoMenuItem.Click
        AbrirRegistoDocumento()
    End Sub

    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Aplicar.Click
        ' Aplicar saves without closing the form. The cost-table modes require the CORC licence
        ' and access code CST001, the PAR modes only PAR007, and the warehouse modes the MATS
        ' licence and MAT009. Aplicar is disabled again only after a successful save.
        Cursor = Cursors.WaitCursor

        '-----------------------------------------------------------------------------------------------
        ' Saber se está a Alterar documento de custo na tabela das obras
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "AbrirDocItemCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                    If GravarDocItemCusto() Then Aplicar.Enabled = False
                End If
            End If
        End If

        '-----------------------------------------------------------------------------------------------
        ' Saber se está a Alterar item da obra na tabela das apropriações
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "AbrirItemCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                    If GravarRegisto() Then Aplicar.Enabled = False
                End If
            End If
        End If

        '-----------------------------------------------------------------------------------------------
        ' Saber se está a Alterar registo de entrada num PAR
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "AbrirRegisto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR007", True) Then
                If GravarRegisto() Then Aplicar.Enabled = False
            End If
        End If

        '-----------------------------------------------------------------------------------------------
        ' Saber se está a Alterar saída de armazem
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "AbrirSaidaArmazem" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT009", True) Then
                    If GravarRegisto() Then Aplicar.Enabled = False
                End If
            End If
        End If

        '-----------------------------------------------------------------------------------------------
        ' Incluir novo documento na obra da tabela de obras
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "IncluirDocItemCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                    If IncluirDocItemCusto() Then
                        ' Alterar is set False while the per-record fields are reset and True
                        ' again at the end, so the whole reset runs with it off. Operator, object,
                        ' article, target, rubric, date and unit cost are kept, so consecutive
                        ' records share them. CalcularUltimoRegisto then runs after RegParcial has
                        ' been cleared.
                        Alterar = False
                        CodReg = -1
                        RegParcial.Tag = 0
                        RegParcial.Text = ""
                        Quantidade.Tag = 0
                        Quantidade.Text = 0.ToDecimal()
                        CustoTotal.Tag = 0
                        CustoTotal.Text = 0.ToDecimal()
                        Observações.Text = ""
                        RegParcial.Focus()
                        CalcularUltimoRegisto()
                        Aplicar.Enabled = False
                        Alterar = True
                    End If
                End If
            End If
        End If

        '-----------------------------------------------------------------------------------------------
        ' Incluir novo registo na obra da tabela de obras
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "IncluirItemCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                    If IncluirRegisto() Then
                        Alterar = False
                        CodReg = -1
                        RegParcial.Tag = 0
                        RegParcial.Text = ""
                        Quantidade.Tag = 0
                        Quantidade.Text = 0.ToDecimal()
                        CustoTotal.Tag = 0
                        CustoTotal.Text = 0.ToDecimal()
                        Observações.Text = ""
                        RegParcial.Focus()
                        CalcularUltimoRegisto()
                        Aplicar.Enabled = False
                        Alterar = True
                    End If
                End If
            End If
        End If

        '-----------------------------------------------------------------------------------------------
        ' Incluir novo registo num PAR
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "IncluirRegisto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR007", True) Then
                If IncluirRegisto() Then
                    Alterar = False
                    CodReg = -1
                    RegParcial.Tag = 0
                    RegParcial.Text = ""
                    Quantidade.Tag = 0
                    Quantidade.Text = 0.ToDecimal()
                    CustoTotal.Tag = 0
                    CustoTotal.Text = 0.ToDecimal()
                    Observações.Text = ""
                    RegParcial.Focus()
                    CalcularUltimoRegisto()
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If

        '-----------------------------------------------------------------------------------------------
        ' Incluir nova saída de armazém
        '-----------------------------------------------------------------------------------------------
        If Me.Tag = "IncluirSaidaArmazem" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT009", True) Then
                    If IncluirRegisto() Then
                        Alterar = False
                        CodReg = -1
                        ' Only the warehouse-output mode also returns CodIntMovimento to -1,
                        ' matching how Load starts that mode.
                        CodIntMovimento = -1
                        RegParcial.Tag = 0
                        RegParcial.Text = ""
                        Quantidade.Tag = 0
                        Quantidade.Text = 0.ToDecimal()
                        CustoTotal.Tag = 0
                        CustoTotal.Text = 0.ToDecimal()
                        Observações.Text = ""
                        RegParcial.Focus()
                        CalcularUltimoRegisto()
                        Aplicar.Enabled = False
                        Alterar = True
                    End If
                End If
            End If
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub Armazem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Armazem.Click
        SeleccionarArmazem()
        CodArmazem.Focus()
    End Sub

    Private Sub Artigo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Artigo.Click
        ' Direct application picks from the general article list, and warehouse output picks from
        ' the warehouse's articles. If neither option is checked, no list opens but focus still
        ' moves to CodArtigo.
        If OPAplDirecta.Checked Then
            SeleccionarArtigo()
        ElseIf OPSaidaArmazem.Checked Then
            SeleccionarArtigoArmazem()
        End If
        CodArtigo.Focus()
    End Sub

    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancelar.Click
        ' Only IncluirItemCusto and IncluirSaidaArmazem ask for confirmation, and only while
        ' Aplicar is enabled. Answering No sets DialogResult to None, which keeps the form open.
        ' When Aplicar is disabled in those modes, DialogResult is not set here. Every other mode
        ' cancels directly.
        If Me.Tag = "IncluirItemCusto" Or Me.Tag = "IncluirSaidaArmazem" Then
            If Aplicar.Enabled Then
                If MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    DialogResult = Windows.Forms.DialogResult.Cancel
                Else
                    DialogResult = Windows.Forms.DialogResult.None
                End If
            End If
        Else
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub CenCusto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CenCusto.Click
        ' The same button opens either the cost-centre list or the client list, depending on
        ' CenCusto.Tag.
        If CenCusto.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            SeleccionarCliente()
        End If
        CodCenCusto.Focus()
    End Sub

    Private Sub CenCustoMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CenCustoMenuItem.Click
        ' The context menu switches the target type only through CenCusto.Tag. VerificarOrigem
        ' then applies the change.
        CenCusto.Tag = "CenCusto"
        VerificarOrigem()
    End Sub

    Private Sub ClienteMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClienteMenuItem.Click
        ' Same switch as the cost-centre item, but to client.
        CenCusto.Tag = "Cliente"
        VerificarOrigem()
    End Sub

    Private Sub CMDocumentos_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles CMDocumentos.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' NoRato is Static, so it keeps its value across the nested call that Show triggers. The
        ' outer call reopens the menu at the current mouse position.
        CMDocumentos.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodArmazem_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodArmazem.GotFocus,
                                                                                         CodLote.GotFocus,
                                                                                         CodArtigo.GotFocus,
                                                                                         CodObjecto.GotFocus,
                                                                                         CodOperador.GotFocus,
                                                                                         CodRubrica.GotFocus,
                                                                                         CodCenCusto.GotFocus,
                                                                                         CodFornecedor.GotFocus,
                                                                                         CodDocCusto.GotFocus
        ' Selecting all text on focus lets typing replace the whole code. The cast requires every
        ' listed control to be a TextBox, or it throws InvalidCastException.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodArmazem_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodArmazem.KeyDown
        ' F4 in the warehouse box opens the same selection as the Armazem button.
        If e.KeyCode = Keys.F4 Then
            SeleccionarArmazem()
        End If
    End Sub

    Private Sub CodArmazem_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodArmazem.LostFocus
        ' Leaving the box turns the typed text into the code held in Tag before CarregarArmazem
        ' reloads the warehouse.
        If CodArmazem.Text = "" Then
            CodArmazem.Tag = ""
        ElseIf CodArmazem.Tag <> "" Then
            ' A Tag that the text equals, or starts with followed by a space, is kept, so text
            ' showing the code plus a description does not replace the code. For example, Tag "A01" with text "A01 -
            ' Central" keeps "A01", while text "B02" makes the Tag "B02". An empty box clears the
            ' Tag, and CarregarArmazem runs in every case.
            If Not (CodArmazem.Text = CodArmazem.Tag OrElse CodArmazem.Text.StartsWith(CodArmazem.Tag & " ")) Then
                CodArmazem.Tag = CodArmazem.Text
            End If
        Else
            CodArmazem.Tag = CodArmazem.Text
        End If
        CarregarArmazem()
    End Sub

End Class
