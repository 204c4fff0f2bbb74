''' <summary>
''' Dialog for one goods-received movement. Its mode comes from the form Tag. "AbrirEntradaArtigo"
''' and "AbrirMovEntradaArtigo" edit the row selected in RegEntrada.ListView or MovArmazem.ListView,
''' and the first/previous/next/last buttons walk that list. "IncluirEntradaArtigo" and
''' "IncluirMovEntradaArtigo" insert an initial Movimentos row on load, fill it on save, and add it
''' to the matching list. On the code text boxes, Tag holds the verified code and Text holds what is
''' shown. On the numeric boxes, Tag holds the raw number and Text holds the formatted value.
''' </summary>
Public Class RegEntradaArtigo
    ' Declarar Módulos Prinipais
    ReadOnly Encomendas As New ObsaRen.Encomendas With {.Produto = Principal.Produto}
    ReadOnly Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    ReadOnly Licenciamento As New ObsaRen.License With {.Produto = Principal.Produto}
    ReadOnly Materiais As New ObsaRen.Materiais With {.Produto = Principal.Produto}
    ReadOnly Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
    ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    ' Declarar Registo de Moeda de Sessão
    ReadOnly RegMoeda As New ObsaRen.Parametros.Moeda

    ' Declarar Variáveis Globais
    Dim Alterar As Boolean = True
    Dim MateriaisParam As New ObsaRen.MateriaisParam
    ''' <summary>
    ''' These are the caret positions at which a dot is added to an article code. For example, code
    ''' lengths 2, 3 and 2 give 2, 6 and 9: "AB" becomes "AB.", then "AB.CDE." and "AB.CDE.FG.".
    ''' </summary>
    Dim NClasse As Integer = 0
    Dim NFamilia As Integer = 0
    Dim NSubFamilia As Integer = 0
    Dim Reg As Integer = 0
    Dim TotalReg As Integer = 0

    ''' <summary>
    ''' Loaded from FlgCnsLid. When True, a save re-consolidates the article and many fields are
    ''' locked.
    ''' </summary>
    Dim ArtigoConsolidado As Boolean = False
    ''' <summary>
    ''' Returned quantity taken off the shown quantity of a consolidated movement.
    ''' </summary>
    Dim QtdDevolvida As Double = 0
    ''' <summary>
    ''' The Movimentos key used in every update and delete. It is -1 until a row is opened or
    ''' inserted.
    ''' </summary>
    Dim CodIntMovimento As Integer = -1
    ''' <summary>
    ''' The line number shown in the lists, two digits wide.
    ''' </summary>
    Dim CodItem As Integer = 0

    Dim RegArmazem As New ObsaRen.Parametros.Armazem
    Dim RegArtigo As ObsaRen.Functions.Artigo
    Dim RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Dim RegCliente As ObsaRen.Functions.Cliente
    Dim RegFornecedor As ObsaRen.Functions.Fornecedor
    Dim RegLote As ObsaRen.Functions.Lote
    Dim RegRubrica As New ObsaRen.Parametros.Rubrica
    Dim RegTipoDocumento As New ObsaRen.Parametros.TipoDocumento

    ' Declarar Propriedades Públicas
    Public Armazem As String

    ''' <summary>
    ''' -1 means no document yet. GravarEntradaArtigo then inserts one before saving the movement.
    ''' </summary>
    Public CodIntDocEntrada As Integer = -1

    ' **********************************************************************************************************
    ' * Procedimentos - Carregar Dados
    ' **********************************************************************************************************

    ' ***** Procedimento que apaga o Movimento criado quando o Formulário é fechado pelo Utilizador
    Private Sub RegEntradaArtigo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The Incluir modes insert an initial Movimentos row while loading, in
        ' IncluirEntradaArtigo. That row is deleted here only when the user closes the window, for
        ' example with the title-bar button or Alt+F4. The Cancelar button deletes it through its
        ' own handler.
        If FechadoPeloUtilizador(Me, e) AndAlso (Me.Tag = "IncluirEntradaArtigo" Or Me.Tag = "IncluirMovEntradaArtigo") Then
            ApagarEntradaArtigo()
        End If
    End Sub

    Private Sub RegEntradaArtigo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim CodMoeda As String = String.Empty

        MateriaisParam = Propriedades.MateriaisParam

        ' Carregar Moeda do Armazém
        If Principal.MoedaGlobal <> "" Then
            RegArmazem.CodArmazem = Armazem
            Parametros.CarregarArmazem(RegArmazem, Principal.Utilizador, False)

            CodMoeda = RegArmazem.CodMoeda

            RegMoeda.CodMoeda = RegArmazem.CodMoeda
            RegMoeda.Valor = RegArmazem.VlrMoeda
        Else
            CodMoeda = Propriedades.UnidadeMonetária

            RegMoeda.CodMoeda = CodMoeda
            RegMoeda.Valor = 1
        End If

        ' Carregar Idiomas;
        With Funções
            GBDocCusto.Text = .LoadString("F3865")
            DocCusto.Text = .LoadString("F3867")
            LBRefDocumento.Text = .LoadString("F3866") & ":"
            LBDscDocCusto.Text = .LoadString("F3868") & ":"
            Fornecedor.Text = .LoadString("F0013")
            LBRef01.Text = .LoadString("F0087") & ":"
            LBRef02.Text = .LoadString("F0088") & ":"
            Artigo.Text = .LoadString("F0045")
            LBLote.Text = .LoadString("F3373") & ":"
            LBCodArtigoFornecedor.Text = .LoadString("F2183") & ":"
            LBData.Text = .LoadString("F0984") & ":"
            LBQtdArtigo.Text = .LoadString("F0117") & ":"
            LBUndArtigo.Text = .LoadString("F0166") & ":"
            LBCustoArtigo.Text = .LoadString("F0200") & ":"
            LBMoedaArtigo.Text = CodMoeda
            LBTXIVA.Text = .LoadString("F0138") & " %:"
            LBCustoTotal.Text = .LoadString("F0672") & ":"
            LBMoedaTotal.Text = CodMoeda

            ' The user's entity type chooses whether the entity button starts on cost centres or
            ' clients. Users with NroEntidades other than 0 lose the split, so they cannot switch
            ' kinds.
            If Principal.Utilizador.TipoEntidade = "I" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = .LoadString("F0052")
                If Principal.Utilizador.NroEntidades <> 0 Then CenCusto.ShowSplit = False
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                CenCusto.Tag = "Cliente"
                CenCusto.Text = .LoadString("F0053")
                If Principal.Utilizador.NroEntidades <> 0 Then CenCusto.ShowSplit = False
            Else
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = .LoadString("F0052")
            End If
            Rubrica.Text = .LoadString("F0054")

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")

            CMCenCustoMenuItem.Text = .LoadString("F0141")
            CMClienteMenuItem.Text = .LoadString("F0053")
        End With

        If Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ToolTip.SetToolTip(Lote, Funções.LoadString("F3388"))

        ' The VAT list must be filled before a movement is read, because LerEntradaArtigo selects
        ' its rate by exact text.
        Funções.CarregarIVAMovimentos(TXIVA)

        If Me.Tag = "AbrirEntradaArtigo" Then
            Me.Text = Funções.LoadString("F1976")

            AbrirEntradaArtigo()

            Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirMovEntradaArtigo" Then
            Me.Text = Funções.LoadString("F1976")

            AbrirMovEntradaArtigo()

            Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirEntradaArtigo" Then
            Me.Text = Funções.LoadString("F1977")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' If the initial row cannot be inserted, the dialog closes before anything else is set
            ' up.
            If IncluirEntradaArtigo() = False Then
                DialogResult = Windows.Forms.DialogResult.Cancel
                Exit Sub
            End If

            ' In this mode the header is not editable, so ValidarDados skips the document checks.
            ' The line is saved under CodIntDocEntrada as it stands at save time.
            GBDocCusto.Enabled = False

            ArtigoConsolidado = False

            LBLote.Enabled = False
            CodLote.Enabled = False
            Lote.Enabled = False

            ' The Tags start as numeric zero so the cost formulas work before anything is typed.
            QtdArtigo.Tag = 0
            QtdArtigo.Text = CDbl(0).ToDecimal
            CustoArtigo.Tag = 0
            CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
            CustoTotal.Tag = 0
            CustoTotal.Text = CDbl(0).ToDecimal

            CodRubrica.Tag = Propriedades.RubEntradas
            CarregarRubrica()

            CodArtigo.Focus()

            Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirMovEntradaArtigo" Then
            Me.Text = Funções.LoadString("F1977")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            If IncluirEntradaArtigo() = False Then
                DialogResult = Windows.Forms.DialogResult.Cancel
                Exit Sub
            End If

            ArtigoConsolidado = False

            ' The article selected in the main list is taken as the default.
            If Principal.ListView.SelectedItems.Count <> 0 Then
                CodArtigo.Tag = Principal.ListView.SelectedItems(0).Text
                CarregarArtigo()
            Else
                LBLote.Enabled = False
                CodLote.Enabled = False
                Lote.Enabled = False

                CustoArtigo.Tag = 0
                CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
            End If

            Data.DateValue = Now.ToString(Propriedades.DateFormat)
            Hora.Text = Now.ToString("HH:mm")
            QtdArtigo.Tag = 0
            QtdArtigo.Text = CDbl(0).ToDecimal
            CustoTotal.Tag = 0
            CustoTotal.Text = CDbl(0).ToDecimal

            CodRubrica.Tag = Propriedades.RubEntradas
            CarregarRubrica()

            CodArtigo.Focus()

            Aplicar.Enabled = False
        End If
    End Sub

    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        If Me.Tag = "AbrirEntradaArtigo" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                If GravarEntradaArtigo() Then Aplicar.Enabled = False
            End If
        End If

        If Me.Tag = "AbrirMovEntradaArtigo" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                If GravarEntradaArtigo() Then Aplicar.Enabled = False
            End If
        End If

        If Me.Tag = "IncluirEntradaArtigo" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                If GravarEntradaArtigo() Then
                    ' Alterar is turned off while fields are reset so that the resets do not
                    ' enable Aplicar again or clear verified Tags. The header, date, rubric and
                    ' entity stay in place for the next line.
                    Alterar = False

                    ' A fresh initial row is inserted for the next line. The save already done is
                    ' kept even if this fails.
                    If IncluirEntradaArtigo() = False Then
                        DialogResult = Windows.Forms.DialogResult.Cancel
                    End If

                    ' Clearing the article record makes the next CarregarArtigo treat any code as
                    ' a new article, which resets lot and cost.
                    RegArtigo.CodArtigo = ""
                    CodArtigo.Tag = ""
                    CodArtigo.Text = ""
                    CodLote.Tag = ""
                    CodLote.Text = ""

                    LBLote.Enabled = False
                    CodLote.Enabled = False
                    Lote.Enabled = False

                    QtdArtigo.Tag = 0
                    QtdArtigo.Text = CDbl(0).ToDecimal
                    UndArtigo.Text = ""
                    CustoArtigo.Tag = 0
                    CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
                    CustoTotal.Tag = 0
                    CustoTotal.Text = CDbl(0).ToDecimal

                    ArtigoConsolidado = False

                    Aplicar.Enabled = False

                    Alterar = True
                End If
            End If
        End If

        If Me.Tag = "IncluirMovEntradaArtigo" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                If GravarEntradaArtigo() Then
                    Alterar = False

                    If IncluirEntradaArtigo() = False Then
                        DialogResult = Windows.Forms.DialogResult.Cancel
                    End If

                    RegArtigo.CodArtigo = ""
                    CodArtigo.Tag = ""
                    CodArtigo.Text = ""
                    CodLote.Tag = ""
                    CodLote.Text = ""

                    LBLote.Enabled = False
                    CodLote.Enabled = False
                    Lote.Enabled = False

                    QtdArtigo.Tag = 0
                    QtdArtigo.Text = CDbl(0).ToDecimal
                    UndArtigo.Text = ""
                    CustoArtigo.Tag = 0
                    CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
                    CustoTotal.Tag = 0
                    CustoTotal.Text = CDbl(0).ToDecimal

                    ArtigoConsolidado = False

                    Aplicar.Enabled = False

                    Alterar = True
                End If
            End If
        End If
    End Sub

    Private Sub Artigo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Artigo.Click
        SeleccionarArtigo()
        CodArtigo.Focus()
    End Sub

    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        If Me.Tag = "AbrirEntradaArtigo" Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        If Me.Tag = "AbrirMovEntradaArtigo" Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        ' The Incluir modes remove their initial Movimentos row.
        If Me.Tag = "IncluirEntradaArtigo" Then
            If ApagarEntradaArtigo() Then DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        If Me.Tag = "IncluirMovEntradaArtigo" Then
            If ApagarEntradaArtigo() Then DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ' ***** Procedimento que gere a mudança do botão de acesso a Centros de Custo ou Clientes
    Private Sub CenCusto_Click(sender As Object, e As EventArgs) Handles CenCusto.Click
        If CenCusto.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            SeleccionarCliente()
        End If
        CodCenCusto.Focus()
    End Sub

    ''' <summary>
    ''' Switching kind redisplays the last cost centre or client loaded, so both selections survive
    ''' switching. Only the one matching CenCusto.Tag is saved.
    ''' </summary>
    Private Sub CMCenCustoMenuItem_Click(sender As Object, e As EventArgs) Handles CMCenCustoMenuItem.Click
        CenCusto.Tag = "CenCusto"
        VerificarOrigem()
    End Sub

    Private Sub CMClienteMenuItem_Click(sender As Object, e As EventArgs) Handles CMClienteMenuItem.Click
        CenCusto.Tag = "Cliente"
        VerificarOrigem()
    End Sub

    ' ***** Procedimento que selecciona toda a Informação da Text Box quando recebe foco
    Private Sub CodArtigo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArtigo.GotFocus, CodRubrica.GotFocus, CodLote.GotFocus,
        CodDocCusto.GotFocus, CodFornecedor.GotFocus, CodCenCusto.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ' ***** Procedimento que Carrega o código do Artigo
    Private Sub CodArtigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarArtigo()
        End If
    End Sub

    ''' <summary>
    ''' Typing a dot starts a new code level, so the verified code in Tag stops applying.
    ''' </summary>
    Private Sub CodArtigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodArtigo.KeyPress
        ' Verifica se a Tecla premida é um ponto
        If e.KeyChar = "." Then
            ' Reinicia Variável com Artigo
            CodArtigo.Tag = ""
        End If
    End Sub

    Private Sub CodArtigo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyUp
        ' Verifica se está activo a Auto-Numeração para os Artigos
        If Propriedades.PontosAutoCodArtigo Then
            ' Backspace and the arrow keys are skipped so a dot just added can be deleted. A dot
            ' is added only when the caret is at the end of the text.
            If e.KeyCode <> Keys.Back And e.KeyCode <> Keys.Left And e.KeyCode <> Keys.Right Then
                ' Verificar se o texto inserido tem o tamanho da Classe
                If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    ' Adicionar um ponto ao texto
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                    ' Verificar se o texto inserido tem o tamanho da Classe + Familia
                ElseIf CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    ' Adicionar um ponto ao texto
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                    ' Verificar se o texto inserido tem o tamanho da Classe + Familia + SubFamilia
                ElseIf CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    ' Adicionar um ponto ao texto
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' While Text still begins with the verified code in Tag, that code is kept. Otherwise the
    ''' typed text becomes the code to look up. Empty text clears the code.
    ''' </summary>
    Private Sub CodArtigo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.LostFocus
        ' Verificar se código é vazio
        If CodArtigo.Text = "" Then
            ' Reiniciar Cód. do Artigo
            CodArtigo.Tag = ""
        Else
            ' Verificar se Cód. do Artigo já verificado é vazio
            If CodArtigo.Tag <> "" Then
                ' Verificar se o Cód. do Artigo é diferente da String de Verificação
                If CodArtigo.Text.StartsWith(CodArtigo.Tag) = False Then
                    ' Actualizar String de Verificação
                    CodArtigo.Tag = CodArtigo.Text
                End If
            Else
                ' Actualizar String de Verificação
                CodArtigo.Tag = CodArtigo.Text
            End If
        End If

        ' Carregar Artigo
        CarregarArtigo()
    End Sub

    ''' <summary>
    ''' Editing away from the verified code clears Tag, so LostFocus looks the code up again.
    ''' </summary>
    Private Sub CodArtigo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.TextChanged, CodRubrica.TextChanged, CodLote.TextChanged,
        CodDocCusto.TextChanged, CodFornecedor.TextChanged, CodCenCusto.TextChanged
        If Alterar Then
            ' tornar Botão Aplicar Activo
            Aplicar.Enabled = True
            ' Obter TextBox
            Dim TextBox As TextBox = sender
            ' Verificar saber se é por código
            If Not (TextBox.Tag Is Nothing) Then
                ' Verificar se o texto ainda contém o código verificado
                If Not (TextBox.Text.StartsWith(TextBox.Tag)) Then
                    TextBox.Tag = ""
                End If
            End If
        End If
    End Sub

    Private Sub CodArtigoFornecedor_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArtigoFornecedor.GotFocus, Ref01.GotFocus, Ref02.GotFocus, DscDocCusto.GotFocus, RefDocumento.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodArtigoFornecedor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigoFornecedor.TextChanged, Ref01.TextChanged, Ref02.TextChanged, DscDocCusto.TextChanged, RefDocumento.TextChanged
        If Alterar Then
            ' Não Verifica, Apenas torna Botão Aplicar Activo
            Aplicar.Enabled = True
        End If
    End Sub

    ' ***** Procedimento que Carrega o código do Centro de Custo ou do Cliente
    Private Sub CodCenCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodCenCusto.KeyDown
        If e.KeyCode = Keys.F4 Then
            If CenCusto.Tag = "CenCusto" Then
                SeleccionarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                SeleccionarCliente()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only cost centre codes have dot levels, so client codes keep Tag when a dot is typed.
    ''' </summary>
    Private Sub CodCenCusto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodCenCusto.KeyPress
        ' Verificar se estamos a trabalhar com um Centro de Custo
        If CenCusto.Tag = "CenCusto" Then
            ' Verificar se a Tecla premida é um ponto
            If e.KeyChar = "." Then
                ' Reinicia Variável com Centro de Custo
                CodCenCusto.Tag = ""
            End If
        End If
    End Sub

    Private Sub CodCenCusto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodCenCusto.LostFocus
        ' Verificar se Item é vazio
        If CodCenCusto.Text = "" Then
            ' Reiniciar Cód. do Item
            CodCenCusto.Tag = ""
        Else
            ' Verificar se Cód. do Item já verificado é vazio
            If CodCenCusto.Tag <> "" Then
                ' Verificar se o Cód. do Item é diferente da String de Verificação
                If CodCenCusto.Text.StartsWith(CodCenCusto.Tag) = False Then
                    ' Actualizar String de Verificação
                    CodCenCusto.Tag = CodCenCusto.Text
                End If
            Else
                ' Actualizar String de Verificação
                CodCenCusto.Tag = CodCenCusto.Text
            End If
        End If

        ' Carregar Item
        If CenCusto.Tag = "CenCusto" Then
            ' Only the kind currently selected is looked up.
            RegCentroCusto.CodCenCusto = CodCenCusto.Tag
            CarregarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            RegCliente.CodCliente = CodCenCusto.Tag
            CarregarCliente()
        End If
    End Sub

    ' ***** Procedimento que Carrega o código do Documento de Custo
    Private Sub CodDocCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodDocCusto.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarDocumentoEntrada()

            ' Focus moves on only when a document type was chosen.
            If CodDocCusto.Tag <> "" Then RefDocumento.Focus()
        End If
    End Sub
    Private Sub CodDocCusto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodDocCusto.LostFocus
        ' Verificar se Documento de Custo é vazio
        If CodDocCusto.Text = "" Then
            ' Reiniciar Cód. do DocCusto
            CodDocCusto.Tag = ""
        Else
            ' Verificar se o Cód. do Documento já verificado é vazio
            If CodDocCusto.Tag <> "" Then
                ' Verificar se Cód. do Documento é diferente da String de Verificação
                If CodDocCusto.Text.StartsWith(CodDocCusto.Tag) = False Then
                    ' Actualizar String de Verificação
                    CodDocCusto.Tag = CodDocCusto.Text
                End If
            Else
                ' Actualizar String de Verificação
                CodDocCusto.Tag = CodDocCusto.Text
            End If
        End If

        ' Carregar Tipo de Documento
        CarregarTipoDocumento()
    End Sub

    ' ***** Procedimento que Carrega o código do Fornecedor
    Private Sub CodFornecedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarFornecedor()
        End If
    End Sub
    Private Sub CodFornecedor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.LostFocus
        ' Verificar se código é vazio
        If CodFornecedor.Text = "" Then
            ' Reiniciar Cód. do Fornecedor
            CodFornecedor.Tag = ""
        Else
            ' Verificar se Cód. do Fornecedor já verificado é vazio
            If CodFornecedor.Tag <> "" Then
                ' Verificar se o Cód. do Fornecedor é diferente da String de Verificação
                If CodFornecedor.Text.StartsWith(CodFornecedor.Tag) = False Then
                    ' Actualizar String de Verificação
                    CodFornecedor.Tag = CodFornecedor.Text
                End If
            Else
                ' Actualizar String de Verificação
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        End If

        ' Carregar Fornecedor
        CarregarFornecedor()
    End Sub

    ' ***** Procedimento que Carrega o código do Lote
    Private Sub CodLote_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodLote.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarLote()
        End If
    End Sub
    Private Sub CodLote_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodLote.LostFocus
        ' Verificar se código é vazio
        If CodLote.Text = "" Then
            ' Reiniciar Cód. do Lote
            CodLote.Tag = ""
        Else
            ' Verificar se Cód. do Lote já verificado é vazio
            If CodLote.Tag <> "" Then
                ' Verificar se o Cód. do Lote é diferente da String de Verificação
                If CodLote.Text.StartsWith(CodLote.Tag) = False Then
                    ' Actualizar String de Verificação
                    CodLote.Tag = CodLote.Text
                End If
            Else
                ' Actualizar String de Verificação
                CodLote.Tag = CodLote.Text
            End If
        End If

        ' Carregar Lote
        CarregarLote()
    End Sub

    ' ***** Procedimento que Carrega o código da Rubrica
    Private Sub CodRubrica_KeyDown(sender As Object, e As KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarRubrica()
        End If
    End Sub
    Private Sub CodRubrica_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodRubrica.KeyPress
        ' Verifica se a Tecla premida é um ponto
        If e.KeyChar = "." Then
            ' Reinicia Variável com Rubrica
            CodRubrica.Tag = ""
        End If
    End Sub
    Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
        ' Verificar se 1º Nível de Rubricas é vazio
        If CodRubrica.Text = "" Then
            ' Reiniciar Cód. da Rubrica
            CodRubrica.Tag = ""
        Else
            ' Verificar se Cód. do Nivel1 já foi verificado é vazio
            If CodRubrica.Tag <> "" Then
                ' Verificar se o Cód. do Nivel1 é diferente da String de Verificação
                If CodRubrica.Text.StartsWith(CodRubrica.Tag) = False Then
                    ' Actualizar String de Verificação
                    CodRubrica.Tag = CodRubrica.Text
                End If
            Else
                ' Actualizar String de Verificação
                CodRubrica.Tag = CodRubrica.Text
            End If
        End If

        ' Carregar Rubrica
        CarregarRubrica()
    End Sub

    ' ***** Procedimento que verifica se a Quantidade do Artigo é válida
    Private Sub CustoArtigo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QtdArtigo.GotFocus, CustoArtigo.GotFocus, CustoTotal.GotFocus
        ' Seleccionar Números existentes na TextBox
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CustoArtigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles QtdArtigo.KeyPress, CustoArtigo.KeyPress, CustoTotal.KeyPress, TXIVA.KeyPress
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Reformatting uses the stored number. Text that is not numeric stays as typed, so
    ''' ValidarDados can reject it.
    ''' </summary>
    Private Sub CustoArtigo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoArtigo.LostFocus
        If IsNumeric(CustoArtigo.Tag) Then CustoArtigo.Text = CDbl(CustoArtigo.Tag).ToString("#,##0.000")
    End Sub

    Private Sub CustoArtigo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoArtigo.TextChanged
        ' The Focused test limits recalculation to the user's own typing. Without it,
        ' CalcularCustoTotal and the CustoTotal handler, which write each other's Text, would keep
        ' firing each other.
        If Alterar And CustoArtigo.Focused Then
            Aplicar.Enabled = True
            CustoArtigo.Tag = CustoArtigo.Text
            CalcularCustoTotal()
        End If
    End Sub

    Private Sub CustoTotal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoTotal.LostFocus
        If IsNumeric(CustoTotal.Tag) Then CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
    End Sub

    Private Sub CustoTotal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoTotal.TextChanged
        If Alterar And CustoTotal.Focused Then
            Aplicar.Enabled = True
            CustoTotal.Tag = CustoTotal.Text

            If IsNumeric(CustoTotal.Tag) Then
                ' This is the inverse of CalcularCustoTotal: unit cost = total / ((1 + VAT/100) ×
                ' quantity). For example, a total of 123 at 23 % for 10 units gives 10.000.
                CustoArtigo.Tag = If(IsNumeric(QtdArtigo.Tag) AndAlso CDbl(QtdArtigo.Tag) <> 0 AndAlso IsNumeric(TXIVA.Text), CDbl(CustoTotal.Tag) / ((1 + CDbl(TXIVA.Text) / 100) * CDbl(QtdArtigo.Tag)), 0)
            Else
                ' A total that is not numeric resets both the total and the unit cost to 0.
                CustoTotal.Tag = 0
                CustoArtigo.Tag = 0
            End If

            CustoArtigo.Text = CDbl(CustoArtigo.Tag).ToString("#,##0.000")
        End If
    End Sub

    ' ***** Procedimento que Carrega a Data
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    ' ***** Procedimento que abre o Formulário de Documentos de Custos
    Private Sub DocCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocCusto.Click
        SeleccionarDocumentoEntrada()

        If CodDocCusto.Tag = "" Then
            CodDocCusto.Focus()
        Else
            RefDocumento.Focus()
        End If
    End Sub

    ' ***** Procedimento que Carrega o código do Fornecedor
    Private Sub Fornecedor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        CodFornecedor.Focus()
    End Sub

    ' ***** Procedimento que Carrega a Hora
    Private Sub Hora_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Hora.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    ' ***** Procedimento que selecciona a Moeda do Custo do Artigo
    Private Sub LBMoedaArtigo_MouseClick(ByVal sender As Object, e As MouseEventArgs) Handles LBMoedaArtigo.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            SeleccionarMoedaCustoArtigo()
        End If
    End Sub
    Private Sub LBMoedaArtigo_MouseEnter(sender As Object, e As EventArgs) Handles LBMoedaArtigo.MouseEnter
        Me.Cursor = Windows.Forms.Cursors.Hand
        LBMoedaArtigo.BackColor = Color.Gainsboro
    End Sub

    Private Sub LBMoedaArtigo_MouseLeave(sender As Object, e As EventArgs) Handles LBMoedaArtigo.MouseLeave
        Me.Cursor = Windows.Forms.Cursors.Default
        LBMoedaArtigo.BackColor = Color.Transparent
    End Sub

    ' ***** Procedimento que selecciona a Moeda do Custo Total
    Private Sub LBMoedaTotal_MouseClick(ByVal sender As Object, e As MouseEventArgs) Handles LBMoedaTotal.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            SeleccionarMoedaCustoTotal()
        End If
    End Sub
    Private Sub LBMoedaTotal_MouseEnter(sender As Object, e As EventArgs) Handles LBMoedaTotal.MouseEnter
        Me.Cursor = Windows.Forms.Cursors.Hand
        LBMoedaTotal.BackColor = Color.Gainsboro
    End Sub

    Private Sub LBMoedaTotal_MouseLeave(sender As Object, e As EventArgs) Handles LBMoedaTotal.MouseLeave
        Me.Cursor = Windows.Forms.Cursors.Default
        LBMoedaTotal.BackColor = Color.Transparent
    End Sub

    ' ***** Procedimento que Carrega o código do Lote
    Private Sub Lote_Click(sender As Object, e As EventArgs) Handles Lote.Click
        SeleccionarLote()
    End Sub
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim Mover As Boolean = True

        ' Verificar se já se está no primeiro Registo
        If Reg <> 0 Then
            ' verificar se Botão Aplicar está activo
            If Aplicar.Enabled Then
                ' Dialogo com o Cliente para indicar se quer ou não gravar alterações feitas
                Dim MsgBoxResult As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                ' The style adds OkCancel (1) and AbortRetryIgnore (2), giving 3, which is the
                ' YesNoCancel value. That is why the result is tested against Yes, No and Cancel,
                ' and why no other button can come back. Yes saves first and moves only if the
                ' save succeeds. No drops the edits and moves. Cancel stays on the current record.
                If MsgBoxResult = MsgBoxResult.Cancel Then
                    Mover = False
                ElseIf MsgBoxResult = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Mover = True
                ElseIf MsgBoxResult = MsgBoxResult.Yes Then
                    Mover = False
                    ' Gravar alterações feitas
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                        If GravarEntradaArtigo() Then
                            Aplicar.Enabled = False
                            Mover = True
                        End If
                    End If
                End If
            End If

            ' Mudar Registo
            If Mover Then
                ' Reg indexes the caller's list, and the item Tag gives the movement code. The
                ' list must not be re-sorted or changed while this dialog navigates it.
                Reg = 0
                If Me.Tag = "AbrirEntradaArtigo" Then
                    With RegEntrada.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodIntMovimento = .Tag

                        LerEntradaArtigo()
                    End With
                ElseIf Me.Tag = "AbrirMovEntradaArtigo" Then
                    With MovArmazem.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodIntMovimento = .Tag

                        LerEntradaArtigo()
                    End With
                End If
                ' Shown as 1-based, for example "3 / 12".
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim Mover As Boolean = True

        ' Verificar se já se está no último Registo
        If Reg <> TotalReg - 1 Then
            ' verificar se Botão Aplicar está activo
            If Aplicar.Enabled Then
                ' Dialogo com o Cliente para indicar se quer ou não gravar alterações feitas
                Dim MsgBoxResult As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If MsgBoxResult = MsgBoxResult.Cancel Then
                    Mover = False
                ElseIf MsgBoxResult = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Mover = True
                ElseIf MsgBoxResult = MsgBoxResult.Yes Then
                    Mover = False
                    ' Gravar alterações feitas
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                        If GravarEntradaArtigo() Then
                            Aplicar.Enabled = False
                            Mover = True
                        End If
                    End If
                End If
            End If

            ' Mudar Registo
            If Mover Then
                Reg = TotalReg - 1
                If Me.Tag = "AbrirEntradaArtigo" Then
                    With RegEntrada.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodIntMovimento = .Tag

                        LerEntradaArtigo()
                    End With
                ElseIf Me.Tag = "AbrirMovEntradaArtigo" Then
                    With MovArmazem.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodIntMovimento = .Tag

                        LerEntradaArtigo()
                    End With
                End If
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim Mover As Boolean = True

        ' Verificar se já se está no último Registo
        If Reg <> TotalReg - 1 Then
            ' verificar se Botão Aplicar está activo
            If Aplicar.Enabled Then
                ' Dialogo com o Cliente para indicar se quer ou não gravar alterações feitas
                Dim MsgBoxResult As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If MsgBoxResult = MsgBoxResult.Cancel Then
                    Mover = False
                ElseIf MsgBoxResult = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Mover = True
                ElseIf MsgBoxResult = MsgBoxResult.Yes Then
                    Mover = False
                    ' Gravar alterações feitas
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                        If GravarEntradaArtigo() Then
                            Aplicar.Enabled = False
                            Mover = True
                        End If
                    End If
                End If
            End If

            ' Mudar Registo
            If Mover Then
                Reg += 1

                If Me.Tag = "AbrirEntradaArtigo" Then
                    With RegEntrada.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodIntMovimento = .Tag

                        LerEntradaArtigo()
                    End With
                ElseIf Me.Tag = "AbrirMovEntradaArtigo" Then
                    With MovArmazem.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodIntMovimento = .Tag

                        LerEntradaArtigo()
                    End With
                End If

                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim Mover As Boolean = True

        ' Verificar se já se está no primeiro Registo
        If Reg <> 0 Then
            ' Verificar se Botão Aplicar está activo
            If Aplicar.Enabled Then
                ' Dialogo com o Cliente para indicar se quer ou não gravar alterações feitas
                Dim MsgBoxResult As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If MsgBoxResult = MsgBoxResult.Cancel Then
                    Mover = False
                ElseIf MsgBoxResult = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Mover = True
                ElseIf MsgBoxResult = MsgBoxResult.Yes Then
                    Mover = False
                    ' Gravar alterações feitas
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                        If GravarEntradaArtigo() Then
                            Aplicar.Enabled = False
                            Mover = True
                        End If
                    End If
                End If
            End If

            ' Mudar Registo
            If Mover Then
                Reg -= 1
                If Me.Tag = "AbrirEntradaArtigo" Then
                    With RegEntrada.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodIntMovimento = .Tag

                        LerEntradaArtigo()
                    End With
                ElseIf Me.Tag = "AbrirMovEntradaArtigo" Then
                    With MovArmazem.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()

                        CodIntMovimento = .Tag

                        LerEntradaArtigo()
                    End With
                End If

                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Moving focus to OK raises LostFocus on the control being edited, so its code lookup or
        ' number reformatting runs before the save. When Enter is pressed through AcceptButton,
        ' focus would not move without this line.
        OK.Focus()

        If Me.Tag = "AbrirEntradaArtigo" Then
            ' Verificar se tem acesso a esta funcionalidade
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                ' An opened movement is saved only when something changed. Otherwise OK just
                ' closes. The Incluir modes always save, because the initial row must be filled.
                If Aplicar.Enabled Then
                    If GravarEntradaArtigo() Then DialogResult = Windows.Forms.DialogResult.OK
                Else
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "AbrirMovEntradaArtigo" Then
            ' Verificar se tem acesso a esta funcionalidade
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                If Aplicar.Enabled Then
                    If GravarEntradaArtigo() Then DialogResult = Windows.Forms.DialogResult.OK
                Else
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        ' Verificar modo de Operação
        If Me.Tag = "IncluirEntradaArtigo" Then
            ' Verificar se tem acesso a esta funcionalidade
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                If GravarEntradaArtigo() Then DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

        ' Verificar modo de Operação
        If Me.Tag = "IncluirMovEntradaArtigo" Then
            ' Verificar se tem acesso a esta funcionalidade
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                If GravarEntradaArtigo() Then DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub QtdArtigo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles QtdArtigo.LostFocus
        If IsNumeric(QtdArtigo.Tag) Then QtdArtigo.Text = CDbl(QtdArtigo.Tag).ToDecimal
    End Sub

    Private Sub QtdArtigo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles QtdArtigo.TextChanged
        If Alterar And QtdArtigo.Focused Then
            Aplicar.Enabled = True
            QtdArtigo.Tag = QtdArtigo.Text
            CalcularCustoTotal()
        End If
    End Sub

    ''' <summary>
    ''' Leaving the reference looks for an existing document with this type, reference and supplier.
    ''' </summary>
    Private Sub RefDocumento_LostFocus(sender As Object, e As EventArgs) Handles RefDocumento.LostFocus
        If Alterar Then VerificarDocumentoEntrada()
    End Sub

    ' ***** Procedimento que Carrega o código da Rubrica
    Private Sub Rubrica_Click(sender As Object, e As EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

    ' ***** Procedimento que verifica se a Combo Box do IVA está vazia
    Private Sub TXIVA_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXIVA.GotFocus
        ' Seleciona todo o conteúdo da combobox
        TXIVA.SelectAll()
    End Sub

    Private Sub TXIVA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXIVA.LostFocus
        ' Verificar se o conteudo é vazio
        With TXIVA
            If .Text = "" Then
                ' Repor Valor por defeito do IVA nos artigos
                .SelectedIndex = .FindStringExact(CDbl(Propriedades.TaxaIVA).ToDecimal)
                CalcularCustoTotal()
            End If

            If IsNumeric(.Text) Then .Text = CDbl(.Text).ToDecimal
        End With
    End Sub

    Private Sub TXIVA_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXIVA.TextChanged
        ' Verificar se está a alterar os valores
        If Alterar And TXIVA.Focused Then
            ' Tornar Botão Aplicar Activo
            Aplicar.Enabled = True
            ' Calcular Custo Total do Artigo
            CalcularCustoTotal()
        End If
    End Sub

    Private Sub UndArtigo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles UndArtigo.Paint, LBMoedaArtigo.Paint, LBMoedaTotal.Paint
        ' Obter Dimensão do Objecto
        Dim Rect As New Rectangle(0, 0, sender.Width - 1, sender.Height - 1)
        ' Desenhar Box
        e.Graphics.DrawRectangle(System.Drawing.Pens.CadetBlue, Rect)
        ' Libertar recursos
    End Sub

    ' **********************************************************************************************************
    ' * Procedimentos Públicos
    ' **********************************************************************************************************

    ' ***** Procedimento que lê os dados do Movimento de Entrada de Artigo e coloca-os no Formulário
    Public Sub AbrirEntradaArtigo()
        ' A row must be selected in the caller's list. Its position sets Reg for navigation.
        With RegEntrada.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count

            Registo.Text = (Reg + 1) & " / " & TotalReg
            CodIntMovimento = .SelectedItems(0).Tag
            LerEntradaArtigo()
        End With
    End Sub

    Public Sub AbrirMovEntradaArtigo()
        With MovArmazem.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count

            Registo.Text = (Reg + 1) & " / " & TotalReg
            CodIntMovimento = .SelectedItems(0).Tag
            LerEntradaArtigo()
        End With
    End Sub

    ' ***** Procedimento que actualiza Dados do Valor do artigo do fornecedor caso este tenha sido alterado
    Public Sub ActualizarFornecedorArtigo()
        Dim CodArtFornecedor As String = String.Empty
        Dim QueryMovimentos As String = String.Empty
        Dim UPDCampos(1) As ObsaRen.Functions.Param

        ' Localizar Preço Anterior do Artigo no Fornecedor;
        QueryMovimentos = "SELECT UltCstArt, CodArtFcd FROM Art_Fcd WHERE UltMovMto = " & CodIntMovimento

        ' Only the Art_Fcd row tied to this movement by UltMovMto is considered.
        Using DS As DataSet = Funções.BDSelect(QueryMovimentos)
            With DS
                ' Verificar se base de dados retornou algum registo
                If .Tables.Count <> 0 AndAlso .Tables(0).Rows.Count <> 0 Then
                    Try
                        With .Tables(0).Rows(0)
                            ' Verificar se o Custo Actual está inserido
                            If .IsNull("UltCstArt") = False Then
                                CodArtFornecedor = If(.IsNull("CodArtFcd") = False AndAlso .Item("CodArtFcd") <> "", .Item("CodArtFcd"), "")

                                ' Verificar se o Preço Anterior é Diferente do Actual ou se o Código do Fornecedor também
                                If (CDbl(CustoArtigo.Tag) <> CDbl(.Item("UltCstArt"))) Or (CodArtigoFornecedor.Text <> CodArtFornecedor) Then
                                    UPDCampos(0).Campo = "UltCstArt"
                                    UPDCampos(0).Tipo = DbType.Double
                                    UPDCampos(0).Valor = CDbl(CustoArtigo.Tag)

                                    UPDCampos(1).Campo = "CodArtFcd"
                                    UPDCampos(1).Tipo = DbType.String
                                    UPDCampos(1).Valor = CodArtigoFornecedor.Text

                                    ' Actualizar Custo do artigo no fornecedor, bem como o Código do Fornecedor
                                    Funções.BDActualizar("Art_Fcd", UPDCampos, "UltMovMto = " & CodIntMovimento)
                                End If
                            End If
                        End With
                    Catch ex As Exception

                    End Try
                End If
                .Clear()
            End With
        End Using
    End Sub

    ' ***** Procedimento que Apaga o Registo relacionado com a Entrada de Artigo
    Public Function ApagarEntradaArtigo() As Boolean
        ' This deletes the row keyed by the current CodIntMovimento. It is used to remove the
        ' initial row of the Incluir modes.
        Dim SQLQuery As String = "DELETE FROM Movimentos WHERE UltMovMto = " & CodIntMovimento

        ' Executar o comando SQL
        Return Funções.BDDelete(SQLQuery)
    End Function

    ' ***** Procedimento que Calcula o Próximo Código para os Movimentos de Entrada de Artigo
    Public Sub CalcularCodItem()
        ' The next item number is the count of 'E' movements already in the document plus one. For
        ' example, three saved lines give 4. An initial row from IncluirEntradaArtigo has no
        ' CodMovMto yet, so it is not counted. The value stays -1 when the query returns no table.
        CodItem = -1

        Using DS As DataSet = Funções.BDSelect("SELECT ItmMovMto FROM Movimentos WHERE CodMovMto = 'E' AND UltEntrda = " & CodIntDocEntrada)
            With DS
                ' Verificar se base de dados retornou algum registo
                If .Tables.Count <> 0 Then
                    ' Guardar Próximo Valor
                    CodItem = .Tables(0).Rows.Count + 1
                End If
                ' Limpar Memória
                .Clear()
            End With
        End Using
    End Sub

    ' ***** Procedimento que Calcula o Custo Total do Artigo
    Public Sub CalcularCustoTotal()
        ' Total with VAT is quantity × unit cost × (1 + VAT/100). For example, 10 × 10.000 at 23 %
        ' gives 123. When the VAT text is not numeric, the total is taken without VAT. When the
        ' quantity or cost is not numeric, the total is 0.
        If IsNumeric(QtdArtigo.Tag) And IsNumeric(CustoArtigo.Tag) And IsNumeric(TXIVA.Text) Then
            CustoTotal.Tag = CDbl(QtdArtigo.Tag) * CDbl(CustoArtigo.Tag) * (1 + CDbl(TXIVA.Text) / 100)
        ElseIf IsNumeric(QtdArtigo.Tag) And IsNumeric(CustoArtigo.Tag) Then
            CustoTotal.Tag = CDbl(QtdArtigo.Tag) * CDbl(CustoArtigo.Tag)
        Else
            CustoTotal.Tag = 0
        End If
        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
    End Sub

    ' ***** Procedimento que carrega os dados do Artigo
    Public Sub CarregarArtigo()
        ' Loads the article for the code in CodArtigo.Tag in this warehouse. The lot controls are
        ' enabled only for articles that use lots.
        Dim ValorCusto As Double = 0
        Dim LimparLote As Boolean = False

        ' Verificar se Artigo é diferente do Carregado
        If RegArtigo.CodArtigo <> CodArtigo.Tag Then LimparLote = True

        ' Carregar Artigo
        With RegArtigo
            .CodArtigo = CodArtigo.Tag
            Funções.CarregarArtigoArmazem(RegArtigo, Armazem, Principal.Utilizador)
            CodArtigo.Tag = .CodArtigo
            ' The text shows the description from the lookup, while Tag keeps the bare code.
            CodArtigo.Text = .Texto.ToUpper
            UndArtigo.Text = .UndArtigo

            ' Verificar se Artigo está inactivo;
            CodArtigo.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)

            LBLote.Enabled = .Lotes
            CodLote.Enabled = .Lotes
            Lote.Enabled = .Lotes

            ' Verificar se custo de artigo é diferente
            ' Pedir ao processo custo a obter
            If LimparLote Then
                CodLote.Tag = ""
                CodLote.Text = ""
                ValorCusto = 0

                LimparLote = False

                ' Verificar se documento está alterado
                If Alterar Then
                    ValorCusto = Encomendas.CalcularCustoArtigo(CodArtigo.Tag, CodFornecedor.Tag)

                    ' Verificar se Custo é valido
                    If ValorCusto = Double.MinValue Then
                        ' Carregar Último custo Actualizado do Artigo para Preço Líquido
                        Funções.CarregarArtigo(RegArtigo, Principal.Utilizador)

                        ValorCusto = .CstArtigo
                    End If
                End If

                CustoArtigo.Tag = ValorCusto
                CustoArtigo.Text = ValorCusto.ToString("#,##0.000")

                ' Verificar se Documento está em alteração activa
                If Alterar Then CalcularCustoTotal()
            End If
        End With
    End Sub

    ' ***** Procedimento que Carrega os dados do Centro de Custo
    Public Sub CarregarCentroCusto()
        With RegCentroCusto
            Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)

            ' Inactive cost centres are shown grey. ValidarDados refuses to save with one.
            If RegCentroCusto.Inactivo Then
                CodCenCusto.ForeColor = Color.Gray
            Else
                CodCenCusto.ForeColor = SystemColors.WindowText
            End If

            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub

    ' ***** Procedimento que Carrega os dados do Cliente
    Public Sub CarregarCliente()
        With RegCliente
            Funções.CarregarCliente(RegCliente, Principal.Utilizador)
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub

    ' ***** Procedimento que Carrega os dados do Documento de Custo
    Public Sub CarregarDocumentoEntrada()
        ' Fills the header from the Entradas row with code CodIntDocEntrada. A loaded document's
        ' description and references are locked. When loading fails, CodIntDocEntrada returns to
        ' -1 and the header is cleared, so a save creates a new document.
        Dim Sucesso As Boolean = False
        Dim SQLQuery As String = String.Empty

        ' Construir Queries da Base de Dados
        SQLQuery = "SELECT CodTipMov, DocEntrda, DscEntrda, CodForNcd, CodRef01_, CodRef02_ FROM Entradas WHERE UltEntrda = " & CodIntDocEntrada

        ' Executar Query;
        Using DS As DataSet = Funções.BDSelect(SQLQuery)
            With DS
                ' Verificar se base de dados retornou algum registo
                If .Tables.Count <> 0 AndAlso .Tables(0).Rows.Count <> 0 Then
                    Try
                        ' Processar Documento de Entrada;
                        With .Tables(0).Rows(0)
                            CodDocCusto.Tag = If(.IsNull("CodTipMov") = False, .Item("CodTipMov"), "")
                            CarregarTipoDocumento()

                            RefDocumento.Text = If(.IsNull("DocEntrda") = False, .Item("DocEntrda"), "")
                            DscDocCusto.Text = If(.IsNull("DscEntrda") = False, .Item("DscEntrda"), "")
                            DscDocCusto.Enabled = False

                            CodFornecedor.Tag = If(.IsNull("CodForNcd") = False, .Item("CodForNcd"), "")
                            ' The supplier is loaded last, after the type and reference are
                            ' already in place. When Alterar is True, its
                            ' VerificarDocumentoEntrada call then searches with the full type,
                            ' reference and supplier. That search sets CodIntDocEntrada from the
                            ' match, or to -1 when nothing matches.
                            CarregarFornecedor()

                            Ref01.Text = If(.IsNull("CodRef01_") = False, .Item("CodRef01_"), "")
                            Ref01.Enabled = False
                            Ref02.Text = If(.IsNull("CodRef02_") = False, .Item("CodRef02_"), "")
                            Ref02.Enabled = False
                        End With

                        Sucesso = True
                    Catch ex As Exception
                        With New ObsaRen.Erro With {.Produto = Principal.Produto}
                            ' Definir Texto com Erro ocorrido
                            .CodErro.Text = ex.Message
                            ' Mostrar Mensagem de Erro
                            .ShowDialog()
                        End With
                    End Try
                End If

                ' Limpar Memória
                .Clear()
            End With
        End Using

        ' Verificar se Carregamento teve sucesso para definir Código como vazio
        If Sucesso = False Then
            CodIntDocEntrada = -1

            CodDocCusto.Tag = ""
            CarregarTipoDocumento()

            RefDocumento.Text = ""
            DscDocCusto.Text = ""
            DscDocCusto.Enabled = True
            CodFornecedor.Tag = ""
            CarregarFornecedor()
            Ref01.Text = ""
            Ref02.Text = ""
        End If
    End Sub

    ' ***** Procedimento que Carrega os dados do Fornecedor
    Public Sub CarregarFornecedor()
        With RegFornecedor
            .CodFornecedor = CodFornecedor.Tag
            Funções.CarregarFornecedor(RegFornecedor)
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper

            ' Verificar se Formulário se encontra em modo de Alteração
            If Alterar Then
                ' Verificar se existe Documento de Custo para o Fornecedor mencionado
                VerificarDocumentoEntrada()
            End If
        End With
    End Sub

    ' ***** Procedimento que Carrega os dados do Lote
    Public Sub CarregarLote()
        With RegLote
            .CodArmazem = Armazem
            .CodArtigo = CodArtigo.Tag
            .CodLote = CodLote.Tag
            Funções.CarregarLote(RegLote)
            CodLote.Tag = .CodLote
            CodLote.Text = .CodLote
        End With
    End Sub

    ' ***** Procedimento que Carrega os dados da Rubrica
    Public Sub CarregarRubrica()
        With RegRubrica
            .CodRubrica = CodRubrica.Tag

            Parametros.CarregarRubrica(RegRubrica)

            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub

    ' ***** Procedimento que Carrega os dados do Tipo de Documento
    Public Sub CarregarTipoDocumento()
        With RegTipoDocumento
            .CodTipoDocumento = CodDocCusto.Tag
            Parametros.CarregarTipoDocumento(RegTipoDocumento)
            CodDocCusto.Tag = .CodTipoDocumento
            ' When the lookup yields "<-->", that marker is shown and ValidarDados rejects it.
            ' Otherwise the code itself is shown.
            CodDocCusto.Text = If(.Texto = "<-->", .Texto.ToUpper, .CodTipoDocumento.ToUpper)

            ' Document types may rename the two reference fields. Without a name, the standard
            ' labels are used.
            LBRef01.Text = If(.TxtRef01 <> "", .TxtRef01 & ":", Funções.LoadString("F0087") & ":")
            LBRef02.Text = If(.TxtRef02 <> "", .TxtRef02 & ":", Funções.LoadString("F0088") & ":")

            ' Verificar se Formulário se encontra em modo de Alteração
            If Alterar Then
                ' Verificar se existe Documento de Custo para o Fornecedor mencionado
                VerificarDocumentoEntrada()
            End If
        End With
    End Sub

    ' ***** Função que Grava dados relativos ao Movimento de Entrada de Artigo e ao Documento de Compra
    Public Function GravarEntradaArtigo() As Boolean
        ' Indexes 0 to 20 give 21 columns of Movimentos. The row keyed by CodIntMovimento already
        ' exists, either from the opened list or from IncluirEntradaArtigo, so this is always an
        ' update.
        Dim UPDCampos(20) As ObsaRen.Functions.Param

        ' Validar dados
        If ValidarDados() Then
            ' Verificar se Documento Entrada é Manual
            If CodIntDocEntrada = -1 Then
                ' Criar Documento de Entrada Manual
                IncluirDocumentoEntrada()

                DscDocCusto.Enabled = False
                Ref01.Enabled = False
                Ref02.Enabled = False
            End If

            ' Código Saida
            UPDCampos(0).Campo = "CodMovMto"
            UPDCampos(0).Tipo = DbType.String
            UPDCampos(0).Valor = "E"

            ' Data e Hora do Movimento
            UPDCampos(1).Campo = "DatMovMto"
            UPDCampos(1).Tipo = DbType.DateTime
            ' The same date and time string is checked with IsDate in ValidarDados before it
            ' reaches here.
            UPDCampos(1).Valor = Data.DateValue & " " & Hora.Text

            ' Documento
            UPDCampos(2).Campo = "UltEntrda"
            UPDCampos(2).Tipo = DbType.Double
            UPDCampos(2).Valor = CodIntDocEntrada

            ' Aprovação de Registos
            UPDCampos(3).Campo = "UltAptReg"
            UPDCampos(3).Tipo = DbType.Double
            UPDCampos(3).Valor = ""

            ' Armazem
            UPDCampos(4).Campo = "CodArmaze"
            UPDCampos(4).Tipo = DbType.String
            UPDCampos(4).Valor = Armazem

            ' Item
            UPDCampos(5).Campo = "ItmMovMto"
            UPDCampos(5).Tipo = DbType.Double
            UPDCampos(5).Valor = CodItem

            ' Artigo
            UPDCampos(6).Campo = "CodArtigo"
            UPDCampos(6).Tipo = DbType.String
            UPDCampos(6).Valor = CodArtigo.Tag

            ' Lote do Artigo
            UPDCampos(7).Campo = "CodLotArt"
            UPDCampos(7).Tipo = DbType.String
            UPDCampos(7).Valor = CodLote.Tag
            ' Quantidade do Artigo
            UPDCampos(8).Campo = "QtdMovMto"
            UPDCampos(8).Tipo = DbType.Double
            UPDCampos(8).Valor = CDbl(QtdArtigo.Tag) + QtdDevolvida
            ' Custo Unitário do Artigo
            UPDCampos(9).Campo = "CstMovMto"
            UPDCampos(9).Tipo = DbType.Double
            UPDCampos(9).Valor = CustoArtigo.Tag
            ' Valor do Artigo
            UPDCampos(10).Campo = "ValMovMto"
            UPDCampos(10).Tipo = DbType.Double
            ' These three values form one set. ValMovMto is net, quantity × unit cost. ValIvaMov
            ' is the total with VAT, taken from CustoTotal. ValVliMov is the VAT alone. For 10
            ' units at 10.000 and 23 % they are 100, 123 and 23.
            UPDCampos(10).Valor = CDbl(QtdArtigo.Tag) * CDbl(CustoArtigo.Tag)

            ' Taxa de IVA
            UPDCampos(11).Campo = "CodTaxIva"
            UPDCampos(11).Tipo = DbType.Double
            UPDCampos(11).Valor = TXIVA.Text
            ' Valor com IVA
            UPDCampos(12).Campo = "ValIvaMov"
            UPDCampos(12).Tipo = DbType.Double
            UPDCampos(12).Valor = CustoTotal.Tag

            ' Valor do IVA
            UPDCampos(13).Campo = "ValVliMov"
            UPDCampos(13).Tipo = DbType.Double
            UPDCampos(13).Valor = CDbl(QtdArtigo.Tag) * CDbl(CustoArtigo.Tag) * (CDbl(TXIVA.Text) / 100)

            ' Tipo de um Documento
            UPDCampos(14).Campo = "FlgTipEnt"
            UPDCampos(14).Tipo = DbType.String
            ' "I" stores a cost centre and "E" stores a client, matching how LerEntradaArtigo
            ' reads FlgTipEnt.
            If CenCusto.Tag = "CenCusto" Then
                UPDCampos(14).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                UPDCampos(14).Valor = "E"
            Else
                UPDCampos(14).Valor = "I"
            End If
            ' Entidade Imputação Custos
            UPDCampos(15).Campo = "CodCenCst"
            UPDCampos(15).Tipo = DbType.String
            ' Only the entity of the active kind is stored. The other column is blanked.
            UPDCampos(15).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
            ' Entidade Cliente
            UPDCampos(16).Campo = "CodCliNte"
            UPDCampos(16).Tipo = DbType.String
            UPDCampos(16).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            ' Rubrica
            UPDCampos(17).Campo = "CodConta_"
            UPDCampos(17).Tipo = DbType.String
            UPDCampos(17).Valor = CodRubrica.Tag
            ' Ref. Artigo - Fornecedor
            UPDCampos(18).Campo = "CodArtFcd"
            UPDCampos(18).Tipo = DbType.String
            UPDCampos(18).Valor = CodArtigoFornecedor.Text
            ' Moeda
            UPDCampos(19).Campo = "CodMoeda_"
            UPDCampos(19).Tipo = DbType.String
            UPDCampos(19).Valor = RegArmazem.CodMoeda
            ' Valor da Moeda
            UPDCampos(20).Campo = "VlrMoeda_"
            UPDCampos(20).Tipo = DbType.Double
            UPDCampos(20).Valor = RegArmazem.VlrMoeda

            ' Actualizar Dados na Base de Dados
            If Funções.BDActualizar("Movimentos", UPDCampos, "UltMovMto = " & CodIntMovimento) Then
                ' Verificar se existia Consolidação de Artigo
                If ArtigoConsolidado Then
                    ' Consolidar Artigo
                    Funções.ConsolidarArtigo(Armazem, CodArtigo.Tag)
                    Main.ActualizarSaldoArtigo(Armazem, CodArtigo.Tag)

                    ' Actualizar custo do fornecedor para o artigo seleccionado
                    ActualizarFornecedorArtigo()
                End If

                ' Verificar se Documento está em alteração activa
                If Me.Tag = "AbrirEntradaArtigo" Then
                    ' Actualizar Registo na Lista existente
                    With RegEntrada.ListView.Items(Reg)
                        ' Coluna da ListView - Item
                        .Text = CodItem.ToString("00")
                        ' Coluna da ListView - Data
                        .SubItems(1).Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm")
                        ' Coluna da ListView - Artigo
                        .SubItems(3).Text = RegArtigo.Texto
                        ' Coluna da ListView - Lote
                        .SubItems(4).Text = CodLote.Tag
                        ' Coluna da ListView - Qtd Artigo
                        .SubItems(5).Text = CDbl(QtdArtigo.Tag).ToDecimal
                        ' Coluna da ListView - UND Artigo
                        .SubItems(6).Text = UndArtigo.Text
                        ' Coluna da ListView - Custo Artigo
                        .SubItems(7).Text = CDbl(CustoArtigo.Tag).ToString("#,##0.000")
                        ' Coluna da ListView - Custo total
                        .SubItems(8).Text = CDbl(QtdArtigo.Tag * CustoArtigo.Tag).ToDecimal

                        ' Consolidated lines show grey with image 1, and all others use image 0.
                        If ArtigoConsolidado Then
                            .ForeColor = Color.Gray
                            .ImageIndex = 1
                        Else
                            .ForeColor = SystemColors.ControlText
                            .ImageIndex = 0
                        End If

                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                    ' Definir Alteração efectuada nos Movimentos de Armazem
                    RegEntrada.RegAlterado = True
                End If
                ' Verificar se Documento está em alteração activa
                If Me.Tag = "AbrirMovEntradaArtigo" Then
                    ' Actualizar Registo na Lista existente
                    With MovArmazem.ListView.Items(Reg)
                        ' Coluna da ListView - Documento
                        .Text = CodDocCusto.Text.Trim & " - " & RefDocumento.Text.Trim
                        ' Coluna da ListView - Item
                        .SubItems(1).Text = CodItem.ToString("00")
                        ' Coluna da ListView - Data
                        .SubItems(2).Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm")
                        ' Coluna da ListView - Artigo
                        .SubItems(4).Text = RegArtigo.Texto
                        ' Coluna da ListView - Fornecedor
                        .SubItems(5).Text = RegFornecedor.Texto
                        ' Coluna da ListView - Lote
                        .SubItems(6).Text = CodLote.Tag
                        ' Coluna da ListView - Qtd Artigo
                        .SubItems(7).Text = CDbl(QtdArtigo.Tag).ToDecimal
                        ' Coluna da ListView - UND Artigo
                        .SubItems(8).Text = UndArtigo.Text
                        ' Coluna da ListView - Custo Artigo
                        .SubItems(9).Text = CDbl(CustoArtigo.Tag).ToString("#,##0.000")
                        ' Coluna da ListView - Custo total
                        .SubItems(10).Text = CDbl(QtdArtigo.Tag * CustoArtigo.Tag).ToDecimal

                        If ArtigoConsolidado Then
                            .ForeColor = Color.Gray
                            .ImageIndex = 1
                        Else
                            .ForeColor = SystemColors.ControlText
                            .ImageIndex = 0
                        End If

                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                    ' Actualizar Custo do Documento de entrada
                    Materiais.ActualizarValorDocumentoEntrada(CodIntDocEntrada)
                End If

                ' Verificar se Documento está em inserção
                If Me.Tag = "IncluirEntradaArtigo" Then
                    ' The item Tag carries the movement code, which the navigation buttons and
                    ' AbrirEntradaArtigo read back into CodIntMovimento.
                    Dim DRItem As New ListViewItem With {
                        .Tag = CodIntMovimento,
                        .Text = CodItem.ToString("00")
                    }
                    With DRItem
                        .SubItems.Add(CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm"))
                        ' The empty subitem keeps the later columns at the same positions the
                        ' update branch writes to.
                        .SubItems.Add("")
                        .SubItems.Add(RegArtigo.Texto)
                        .SubItems.Add(If(String.IsNullOrEmpty(CodLote.Tag) = False, CodLote.Tag, ""))
                        .SubItems.Add(CDbl(QtdArtigo.Tag).ToDecimal)
                        .SubItems.Add(UndArtigo.Text)
                        .SubItems.Add(CDbl(CustoArtigo.Tag).ToString("#,##0.000"))
                        .SubItems.Add(CDbl(QtdArtigo.Tag * CustoArtigo.Tag).ToDecimal)
                        .ForeColor = SystemColors.ControlText
                        .ImageIndex = 0
                    End With

                    ' Inserir Registo na Lista existente
                    With RegEntrada.ListView.Items.Add(DRItem)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                    ' Definir Alteração efectuada nos Movimentos de Armazem
                    RegEntrada.RegAlterado = True
                End If
                ' Verificar se Documento está em inserção
                If Me.Tag = "IncluirMovEntradaArtigo" Then
                    Dim DRItem As New ListViewItem With {
                        .Tag = CodIntMovimento,
                        .Text = CodDocCusto.Text.Trim & "-" & RefDocumento.Text
                    }
                    With DRItem
                        ' Coluna da ListView - Item
                        .SubItems.Add(CodItem.ToString("00"))
                        ' Coluna da ListView - Data
                        .SubItems.Add(CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm"))
                        .SubItems.Add("")
                        ' Coluna da ListView - Artigo
                        .SubItems.Add(RegArtigo.Texto)
                        ' Coluna da ListView - Fornecedor
                        .SubItems.Add(RegFornecedor.Texto)
                        ' Coluna da ListView - Lote
                        .SubItems.Add(If(String.IsNullOrEmpty(CodLote.Tag) = False, CodLote.Tag, ""))
                        ' Coluna da ListView - Qtd Artigo
                        .SubItems.Add(CDbl(QtdArtigo.Tag).ToDecimal)
                        ' Coluna da ListView - UND Artigo
                        .SubItems.Add(UndArtigo.Text)
                        ' Coluna da ListView - Custo Artigo
                        .SubItems.Add(CDbl(CustoArtigo.Tag).ToString("#,##0.000"))
                        ' Coluna da ListView - Custo total
                        .SubItems.Add(CDbl(QtdArtigo.Tag * CustoArtigo.Tag).ToDecimal)
                        .ForeColor = SystemColors.ControlText
                        .ImageIndex = 0
                    End With

                    ' Inserir Registo na Lista existente
                    With MovArmazem.ListView.Items.Add(DRItem)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                ' The document's stored value is recalculated after every successful save, in
                ' every mode.
                Materiais.ActualizarValorDocumentoEntrada(CodIntDocEntrada)

                Return True
            End If
        End If

        Return False
    End Function

    ' ***** Procedimento para Inserção de Dados Base do Documento de Compra
    Public Sub IncluirDocumentoEntrada()
        Dim INSCampos(14) As ObsaRen.Functions.Param

        CodIntDocEntrada = Funções.CalcularCódigoEntrada

        ' Documento de Compra
        INSCampos(0).Campo = "UltEntrda"
        INSCampos(0).Tipo = DbType.Double
        INSCampos(0).Valor = CodIntDocEntrada
        ' Entidade Stock
        INSCampos(1).Campo = "CodArmaze"
        INSCampos(1).Tipo = DbType.String
        INSCampos(1).Valor = Armazem
        ' Documento de Compra
        INSCampos(2).Campo = "CodEntrda"
        INSCampos(2).Tipo = DbType.String
        ' CodEntrda joins type and reference with a hyphen. For example, type FAC and reference A1
        ' give "FAC-A1".
        INSCampos(2).Valor = CodDocCusto.Tag & "-" & RefDocumento.Text
        ' Código do Documento de Custo
        INSCampos(3).Campo = "CodTipMov"
        INSCampos(3).Tipo = DbType.String
        INSCampos(3).Valor = CodDocCusto.Tag
        ' Referência do Documento de Custo
        INSCampos(4).Campo = "DocEntrda"
        INSCampos(4).Tipo = DbType.String
        INSCampos(4).Valor = RefDocumento.Text
        ' Referência 1 - Fornecedor
        INSCampos(5).Campo = "CodRef01_"
        INSCampos(5).Tipo = DbType.String
        INSCampos(5).Valor = Ref01.Text
        ' Referência 2 - Fornecedor
        INSCampos(6).Campo = "CodRef02_"
        INSCampos(6).Tipo = DbType.String
        INSCampos(6).Valor = Ref02.Text
        ' Data do Documento
        INSCampos(7).Campo = "DatEntrda"
        INSCampos(7).Tipo = DbType.DateTime
        INSCampos(7).Valor = Data.DateValue & " " & Hora.Text
        ' Descrição do Documento
        INSCampos(8).Campo = "DscEntrda"
        INSCampos(8).Tipo = DbType.String
        INSCampos(8).Valor = DscDocCusto.Text
        ' Código do Fornecedor
        INSCampos(9).Campo = "CodForNcd"
        INSCampos(9).Tipo = DbType.String
        INSCampos(9).Valor = CodFornecedor.Tag
        ' Valor Entrada
        INSCampos(10).Campo = "VlrEntrda"
        INSCampos(10).Tipo = DbType.Double
        ' The document value is taken from this first line only, with the same formulas used for
        ' the movement.
        INSCampos(10).Valor = CDbl(QtdArtigo.Tag) * CDbl(CustoArtigo.Tag)
        ' Valor com IVA
        INSCampos(11).Campo = "IvaEntrda"
        INSCampos(11).Tipo = DbType.Double
        INSCampos(11).Valor = CDbl(CustoTotal.Tag)
        ' Valor do IVA
        INSCampos(12).Campo = "VliEntrda"
        INSCampos(12).Tipo = DbType.Double
        INSCampos(12).Valor = CDbl(QtdArtigo.Tag) * CDbl(CustoArtigo.Tag) * (CDbl(TXIVA.Text) / 100)
        ' Flag de Consolidação do Documento
        INSCampos(13).Campo = "FlgCnsLid"
        INSCampos(13).Tipo = DbType.Boolean
        INSCampos(13).Valor = False
        ' Referência da Ultima Encomenda
        INSCampos(14).Campo = "UltRqcEnc"
        INSCampos(14).Tipo = DbType.Double
        ' -1 marks a document with no linked order. LerEntradaArtigo treats both -1 and 0 as no
        ' order.
        INSCampos(14).Valor = -1

        ' Inserir Documento de Entrada
        If Funções.BDInserir("Entradas", INSCampos) Then CalcularCodItem()
    End Sub

    ' ***** Procedimento para Inserção de Dados Base para o Movimento de Entrada de Artigo
    Public Function IncluirEntradaArtigo() As Boolean
        Dim INSCampos(2) As ObsaRen.Functions.Param

        ' The initial row holds only its code, its creator and its creation date. Every other
        ' column is written by GravarEntradaArtigo. Cancelling or closing deletes the row again
        ' through ApagarEntradaArtigo.
        CodIntMovimento = Funções.CalcularCódigoMovimento

        ' Código do Movimento
        INSCampos(0).Campo = "UltMovMto"
        INSCampos(0).Tipo = DbType.Double
        INSCampos(0).Valor = CodIntMovimento
        ' Utilizador Criador
        INSCampos(1).Campo = "CodFunCri"
        INSCampos(1).Tipo = DbType.String
        INSCampos(1).Valor = Principal.Utilizador.CodFuncionario
        ' Data de Criação
        INSCampos(2).Campo = "DatCriado"
        INSCampos(2).Tipo = DbType.DateTime
        INSCampos(2).Valor = Now

        ' Inserir Movimento
        If Funções.BDInserir("Movimentos", INSCampos) Then
            ' The item number is counted against CodIntDocEntrada as it stands at this moment.
            CalcularCodItem()

            Return True
        Else
            Return False
        End If
    End Function

    ' ***** Procedimento que lê os dados do Movimento de Entrada de Artigo
    Public Sub LerEntradaArtigo()
        Dim SQLQuery As String = String.Empty

        ' While Alterar is False, the TextChanged handlers do not enable Aplicar or clear Tags.
        ' CarregarArtigo does not recompute the cost, and the header lookups do not run
        ' VerificarDocumentoEntrada. It is set back to True at the end, even when the read fails,
        ' because the exception is caught inside.
        Alterar = False

        ' Carrega o Movimento pretendido
        SQLQuery = "SELECT Movimentos.UltEntrda, Movimentos.ItmMovMto, Movimentos.DatMovMto, Movimentos.CodArtigo, Movimentos.CodLotArt, " &
            "Movimentos.CodArtFcd, Art_Fcd.CodArtFcd AS CodArtForneced, Movimentos.QtdMovMto, Movimentos.QtdArtDev, Movimentos.CstMovMto, " &
            "Movimentos.CodTaxIva, Movimentos.ValIvaMov, Movimentos.FlgTipEnt, Movimentos.CodCenCst, Movimentos.CodCliNte, Movimentos.CodConta_, " &
            "Movimentos.FlgCnsLid, Movimentos.UltRqcEnc, Movimentos.CodMoeda_, Movimentos.VlrMoeda_ " &
            "FROM (Movimentos LEFT JOIN Art_Fcd ON Movimentos.UltMovMto = Art_Fcd.UltMovMto) WHERE Movimentos.UltMovMto = " & CodIntMovimento

        ' Executar Query
        Using DS As DataSet = Funções.BDSelect(SQLQuery)
            With DS
                ' Verificar se base de dados retornou algum registo
                If .Tables.Count <> 0 AndAlso .Tables(0).Rows.Count <> 0 Then
                    Try
                        With .Tables(0).Rows(0)
                            ' Verificar se obtém os dados do cabeçalho como no Processo custos obra
                            If Me.Tag = "AbrirMovEntradaArtigo" Then
                                CodIntDocEntrada = If(.IsNull("UltEntrda") = False, .Item("UltEntrda"), 0)
                                CarregarDocumentoEntrada()
                            End If

                            ' Verificar Consolidação do Documento
                            ArtigoConsolidado = If(.IsNull("FlgCnsLid") = False, .Item("FlgCnsLid"), False)

                            CodItem = If(.IsNull("ItmMovMto") = False, .Item("ItmMovMto"), 0)

                            CodArtigo.Tag = If(.IsNull("CodArtigo") = False, .Item("CodArtigo"), "")
                            CarregarArtigo()

                            ' Verificar Flag que indica se Lotes estão activos para o Artigo especificado
                            If RegArtigo.Lotes Then
                                CodLote.Tag = If(.IsNull("CodLotArt") = False, .Item("CodLotArt"), "")
                            Else
                                CodLote.Tag = ""
                            End If
                            CarregarLote()

                            ' Verificar se Código de Artigo do Fornecedor está activo
                            If .IsNull("CodArtFcd") = False AndAlso .Item("CodArtFcd") <> "" Then
                                CodArtigoFornecedor.Text = .Item("CodArtFcd")
                            ElseIf .IsNull("CodArtForneced") = False AndAlso .Item("CodArtForneced") <> "" Then
                                CodArtigoFornecedor.Text = .Item("CodArtForneced")
                            Else
                                CodArtigoFornecedor.Text = ""
                            End If

                            Data.DateValue = If(.IsNull("DatMovMto") = False, CDate(.Item("DatMovMto")).ToString(Propriedades.DateFormat), "")
                            Hora.Text = If(.IsNull("DatMovMto") = False, CDate(.Item("DatMovMto")).ToString("HH:mm"), "")

                            QtdArtigo.Tag = If(.IsNull("QtdMovMto") = False, .Item("QtdMovMto"), 0)
                            QtdDevolvida = 0
                            ' Actualizar Quantidade Devolvida
                            If ArtigoConsolidado AndAlso .IsNull("QtdArtDev") = False Then
                                QtdDevolvida = CDbl(.Item("QtdArtDev"))
                                QtdArtigo.Tag = CDbl(QtdArtigo.Tag) - QtdDevolvida
                            End If
                            QtdArtigo.Text = CDbl(QtdArtigo.Tag).ToDecimal

                            CustoArtigo.Tag = If(.IsNull("CstMovMto") = False, .Item("CstMovMto"), 0)
                            CustoArtigo.Text = CDbl(CustoArtigo.Tag).ToString("#,##0.000")

                            If .IsNull("CodTaxIva") = False Then
                                ' A rate found in the list is selected. A stored rate missing from
                                ' the list is written as free text so it still shows.
                                If TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal) <> -1 Then
                                    TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal)
                                Else
                                    TXIVA.Text = CDbl(.Item("CodTaxIva")).ToDecimal
                                End If
                            End If
                            ' The stored total is shown as saved. It is not recomputed from
                            ' quantity, cost and VAT.
                            CustoTotal.Tag = If(.IsNull("ValIvaMov") = False, .Item("ValIvaMov"), 0)
                            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

                            ' Verificar Tipo de um Documento
                            If .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                CenCusto.Tag = "CenCusto"
                            ElseIf .IsNull("FlgTipEnt") = False AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                CenCusto.Tag = "Cliente"
                            Else
                                CenCusto.Tag = "CenCusto"
                            End If
                            ' The button text and the code length limit must match the stored kind
                            ' before its code is loaded.
                            VerificarOrigem()

                            ' Carregar Centro de Custo
                            If CenCusto.Tag = "CenCusto" Then
                                RegCentroCusto.CodCenCusto = If(.IsNull("CodCenCst") = False, .Item("CodCenCst"), "")
                                CarregarCentroCusto()

                                ' Carregar Cliente
                            ElseIf CenCusto.Tag = "Cliente" Then
                                RegCliente.CodCliente = If(.IsNull("CodCliNte") = False, .Item("CodCliNte"), "")
                                CarregarCliente()
                            End If

                            ' Carregar Rubrica
                            CodRubrica.Tag = If(.IsNull("CodConta_") = False, .Item("CodConta_"), "")
                            CarregarRubrica()

                            ' Verificar se Movimento já tem alguma conslidação feita
                            If ArtigoConsolidado Then
                                Artigo.Enabled = False
                                CodArtigo.Enabled = False
                                LBLote.Enabled = False
                                CodLote.Enabled = False
                                Lote.Enabled = False
                                Data.Enabled = False
                                Hora.Enabled = False
                                QtdArtigo.Enabled = False
                            Else
                                LBLote.Enabled = RegArtigo.Lotes
                                CodLote.Enabled = RegArtigo.Lotes
                                Lote.Enabled = RegArtigo.Lotes
                                Data.Enabled = True
                                Hora.Enabled = True
                                QtdArtigo.Enabled = True
                            End If

                            ' Verificar se Encomendas estão activas
                            If .IsNull("UltRqcEnc") = False AndAlso (CInt(.Item("UltRqcEnc")) <> -1 And CInt(.Item("UltRqcEnc")) <> 0) Then
                                GBDocCusto.Enabled = False
                                Artigo.Enabled = False
                                CodArtigo.Enabled = False
                                If Propriedades.EncomendaAlterarCusto = False Then
                                    CustoArtigo.Enabled = False
                                    CustoTotal.Enabled = False
                                Else
                                    CustoArtigo.Enabled = True
                                    CustoTotal.Enabled = True
                                End If
                                CenCusto.Enabled = False
                                CodCenCusto.Enabled = False
                                Rubrica.Enabled = False
                                CodRubrica.Enabled = False
                            ElseIf ArtigoConsolidado Then
                                GBDocCusto.Enabled = False
                                Artigo.Enabled = False
                                CodArtigo.Enabled = False
                                CustoArtigo.Enabled = True
                                CustoTotal.Enabled = True
                                CenCusto.Enabled = True
                                CodCenCusto.Enabled = True
                                Rubrica.Enabled = True
                                CodRubrica.Enabled = True
                            Else
                                ' The header is editable only in the MovArmazem mode. In
                                ' RegEntrada mode it belongs to the caller's document.
                                GBDocCusto.Enabled = Me.Tag = "AbrirMovEntradaArtigo"
                                Artigo.Enabled = True
                                CodArtigo.Enabled = True
                                CustoArtigo.Enabled = True
                                CustoTotal.Enabled = True
                                CenCusto.Enabled = True
                                CodCenCusto.Enabled = True
                                Rubrica.Enabled = True
                                CodRubrica.Enabled = True
                            End If

                            ' Ler Moeda e Valor da Moeda
                            RegMoeda.CodMoeda = If(.IsNull("CodMoeda_") = False, .Item("CodMoeda_"), "")
                            ' With no stored rate, a rate of 1 is used.
                            RegMoeda.Valor = If(.IsNull("VlrMoeda_") = False, .Item("VlrMoeda_"), 1)
                        End With
                    Catch ex As Exception
                        With New ObsaRen.Erro With {.Produto = Principal.Produto}
                            ' Definir Texto com Erro ocorrido
                            .CodErro.Text = ex.Message
                            ' Mostrar Mensagem de Erro
                            .ShowDialog()
                        End With
                    End Try
                End If

                ' Limpar Memória
                .Clear()
            End With
        End Using

        Alterar = True
    End Sub

    ' ***** Procedimento de Selecção de Artigo
    Public Sub SeleccionarArtigo()
        With Principal.SelArtigosArmazem
            .Armazem = Armazem
            .SelArmazem = False
            .MultiArtigos = False
            .CodigoOT = ""
            .CódigoObjecto = ""

            ' Verificar se foi confirmada a janela
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Verificar objecto que inicializou a Janela
                If .ObjPrincipal = .LVParam.Name Then
                    CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                    CodArtigo.Tag = .LVSubstitutos.SelectedItems(0).Text
                End If

                CarregarArtigo()
            End If
        End With
    End Sub

    ' ***** Procedimento de Selecção de Centro de Custos
    Public Sub SeleccionarCentroCusto()
        With Principal.SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False

            If CodCenCusto.Tag <> "" Then .Nível1 = CodCenCusto.Tag

            ' Verificar se foi confirmada a janela
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                RegCentroCusto.CodCenCusto = .TVParam.SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With
    End Sub

    ' ***** Procedimento de Selecção de Clientes
    Public Sub SeleccionarCliente()
        With Principal.SelCliente
            .Filtro = True
            .MultiCliente = False
            .Parametrização = False

            If CodCenCusto.Tag <> "" Then .Item = CodCenCusto.Tag

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                RegCliente.CodCliente = .LVParam.SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub

    ' ***** Procedimento de Selecção de Documentos de Custos
    Public Sub SeleccionarDocumentoEntrada()
        With Principal.SelDocumentosEntrada
            .Armazem = Armazem

            ' Verificar se foi confirmada a janela
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Verificar objecto que inicializou a Janela
                If .ObjPrincipal = .TVParam.Name Then
                    CodDocCusto.Tag = .TVParam.SelectedNode.Tag

                    CarregarTipoDocumento()
                ElseIf CodIntDocEntrada <> .LVParam.SelectedItems(0).Tag Then
                    CodIntDocEntrada = .LVParam.SelectedItems(0).Tag
                    CarregarDocumentoEntrada()
                End If
            End If
        End With
    End Sub

    ' ***** Procedimento de Selecção de Fornecedor
    Public Sub SeleccionarFornecedor()
        With Principal.SelFornecedor
            .MultiFornecedor = False
            .Parametrização = False

            If CodFornecedor.Tag <> "" Then .Item = CodFornecedor.Tag

            ' Verificar se foi confirmada a janela
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Verificar se já foi seleccionado um Fornecedor
                If RegFornecedor.CodFornecedor <> .LVParam.SelectedItems(0).Text Then
                    CodFornecedor.Tag = .LVParam.SelectedItems(0).Text
                    CarregarFornecedor()
                End If
            End If
        End With
    End Sub

    ' ***** Procedimento de Selecção de Lotes
    Public Sub SeleccionarLote()
        With Principal.SelLotes
            .CodArmazem = Armazem
            ' Lots are listed for this warehouse and article, so an article must be chosen first.
            .CodArtigo = CodArtigo.Tag
            If CodLote.Tag <> "" Then .Item = CodLote.Tag
            .Parametrização = False

            ' Verificar se foi confirmada a janela
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodLote.Tag = .LVParam.SelectedItems(0).Text
                CarregarLote()
            End If
        End With
    End Sub

    ' ***** Procedimento que selecciona a Moeda do Custo do Artigo
    Public Sub SeleccionarMoedaCustoArtigo()
        ' Configurar Conversor de Moeda
        With New ConversorMoedaArz
            ' The converter opens just below the field, shifted left by a quarter of its own
            ' width.
            .Location = New System.Drawing.Point(CustoArtigo.PointToScreen(Drawing.Point.Empty).X - .Width / 4, CustoArtigo.PointToScreen(Drawing.Point.Empty).Y + 20)
            .UNDArmazem = LBMoedaArtigo.Text
            .CodMoeda.CodMoeda = RegMoeda.CodMoeda
            .CodMoeda.Valor = RegMoeda.Valor
            .Valor = CustoArtigo.Text
            ' A disabled cost field opens the converter read-only.
            .RegBloqueado = Not (CustoArtigo.Enabled)

            ' Verificar se butão ok foi efectuado;
            If .ShowDialog = Windows.Forms.DialogResult.OK AndAlso IsNumeric(.ValorFinal.Text) Then
                CustoArtigo.Tag = .ValorFinal.Text
                CustoArtigo.Text = .ValorFinal.Text

                ' Calcular Custo Total
                CalcularCustoTotal()

                ' Aplicar Botão
                Aplicar.Enabled = True
            End If
        End With

        CustoArtigo.Focus()
    End Sub

    ' ***** Procedimento que selecciona a Moeda do Custo Total
    Public Sub SeleccionarMoedaCustoTotal()
        ' Configurar Conversor de Moeda
        With New ConversorMoedaArz
            .Location = New System.Drawing.Point(CustoTotal.PointToScreen(Drawing.Point.Empty).X - .Width / 4, CustoTotal.PointToScreen(Drawing.Point.Empty).Y + 20)
            .UNDArmazem = LBMoedaTotal.Text
            .CodMoeda.CodMoeda = RegMoeda.CodMoeda
            .CodMoeda.Valor = RegMoeda.Valor
            .Valor = CustoTotal.Text
            .RegBloqueado = Not (CustoTotal.Enabled)

            ' Verificar se butão ok foi efectuado;
            If .ShowDialog = Windows.Forms.DialogResult.OK AndAlso IsNumeric(.ValorFinal.Text) Then
                CustoTotal.Tag = .ValorFinal.Text
                CustoTotal.Text = .ValorFinal.Text

                ' A zero or non-numeric quantity, or a non-numeric VAT, gives a unit cost of 0
                ' instead of dividing.
                CustoArtigo.Tag = If(IsNumeric(QtdArtigo.Tag) AndAlso CDbl(QtdArtigo.Tag) <> 0 AndAlso IsNumeric(TXIVA.Text), CDbl(CustoTotal.Tag) / ((1 + CDbl(TXIVA.Text) / 100) * CDbl(QtdArtigo.Tag)), 0)
                CustoArtigo.Text = CDbl(CustoArtigo.Tag).ToString("#,##0.000")

                ' Aplicar Botão
                Aplicar.Enabled = True
            End If

        End With

        CustoTotal.Focus()
    End Sub

    ' ***** Procedimento de Selecção de Rubrica
    Public Sub SeleccionarRubrica()
        With Principal.SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True

            If CodRubrica.Tag <> "" Then .Nível1 = CodRubrica.Tag

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag

                CarregarRubrica()
            End If
        End With
    End Sub

    ' ***** Função que Valida dados introduzidos nas opções do Formulário
    Public Function ValidarDados() As Boolean
        ' Checks run in a fixed order. The first failure shows its message, focuses the field and
        ' returns False. Document header checks apply only while the header group is enabled.
        If GBDocCusto.Enabled Then
            ' Verificar se Moeda está carregada
            If RegArmazem.CodMoeda = "" Then
                MsgBox(Funções.LoadString("F4242"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodDocCusto.Focus()
                Return False
            End If

            ' Verificar se Doc. de Compra foi inserido correctamente
            If CodDocCusto.Text.Trim = String.Empty Or CodDocCusto.Text.Trim = "<-->" Then
                MsgBox(Funções.LoadString("F0131"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodDocCusto.Focus()
                Return False
            End If

            ' Verificar se Ref. do Doc. de Compra foi inserido correctamente
            If RefDocumento.Text.Trim = String.Empty Or RefDocumento.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F0132"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                RefDocumento.Focus()
                Return False
            End If

            If DscDocCusto.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1297"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                DscDocCusto.Focus()
                Return False
            End If

            ' Verificar se Fornecedor está vazio
            If String.IsNullOrEmpty(CodFornecedor.Text.Trim) Or CodFornecedor.Text.Trim = "<-->" Then
                MsgBox(Funções.LoadString("F0398"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodFornecedor.Focus()
                Return False
            End If

            ' Verificar se Documento está em consolidação
            If Me.Tag = "IncluirMovEntradaArtigo" And CodIntDocEntrada <> -1 Then
                ' Verificar Consolidação do Documento
                Using DS As DataSet = Funções.BDSelect("SELECT FlgCnsLid FROM Entradas WHERE UltEntrda = " & CodIntDocEntrada)
                    With DS
                        ' Verificar se base de dados retornou algum registo
                        If .Tables.Count <> 0 AndAlso .Tables(0).Rows.Count <> 0 Then

                            Try
                                With .Tables(0).Rows(0)
                                    If .IsNull("FlgCnsLid") = False AndAlso CBool(.Item("FlgCnsLid")) Then
                                        MsgBox(Funções.LoadString("F3893"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                        RefDocumento.Focus()
                                        DS.Clear()
                                        Return False
                                    End If
                                End With
                            Catch ex As Exception

                            End Try
                        End If

                        ' Limpar Memória
                        .Clear()
                    End With
                End Using
            End If
        End If

        ' Verificar se algum artigo foi inserido na operação principal
        If CodArtigo.Text.Trim = String.Empty Or CodArtigo.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodArtigo.Focus()
            Return False
        End If

        ' Verificar se Artigo está inactivo e verificar se existe registo de Quantidades;
        If Me.Tag = "IncluirEntradaArtigo" And RegArtigo.Inactivo Then
            MsgBox(Funções.LoadString("F3064"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodArtigo.Focus()
            Return False
        End If

        'Verificar se flag que indica se Lotes estão activos para o Artigo especificado está activo
        If RegArtigo.Lotes = True AndAlso (CodLote.Text.Trim = String.Empty Or CodLote.Text.Trim = "<-->") Then
            MsgBox(Funções.LoadString("F3369"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodLote.Focus()
            Return False
        End If
        If Data.DateValue = String.Empty Or Data.DateValue = "" Then
            MsgBox(Funções.LoadString("F2765"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        End If
        If Not IsDate(Data.DateValue) Then
            MsgBox(Funções.LoadString("F2766"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        End If
        If String.IsNullOrEmpty(Hora.Text.Trim) Then
            MsgBox(Funções.LoadString("F2767"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        End If
        If Not IsDate(Data.DateValue & " " & Hora.Text) Then
            MsgBox(Funções.LoadString("F2768"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        End If
        ' Receipts dated in the future are rejected.
        If CDate(Data.DateValue & " " & Hora.Text) > Now Then
            MsgBox(Funções.LoadString("F2013"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        End If
        If RegArtigo.Lotes Then
            ' A receipt cannot predate the lot's creation. A date after the lot's validity, when
            ' one is set, asks for confirmation, and the default answer is No. Date.MinValue means
            ' the lot has no validity date.
            If CDate(Data.DateValue & " " & Hora.Text) < RegLote.DataCriacao Then
                MsgBox(Funções.LoadString("F3385") & " (" & RegLote.DataCriacao.ToString(Propriedades.DateFormat) & ")", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Data.Focus()
                Return False
            End If

            If RegLote.DataValidacao <> Date.MinValue Then
                If CDate(Data.DateValue & " " & Hora.Text) > Funções.DiaCompleto(RegLote.DataValidacao) Then
                    If MsgBox(Funções.LoadString("F3386") & " (" & RegLote.DataValidacao.ToString(Propriedades.DateFormat) & ")" & Environment.NewLine & Environment.NewLine & Funções.LoadString("F1065"),
                              MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.No Then
                        Data.Focus()
                        Return False
                    End If
                End If
            End If
        End If
        ' Quantity must be greater than zero, while cost, VAT and total may be zero. Text is
        ' checked here while Tag is what gets saved. The TextChanged handlers keep the two in step
        ' while the user types.
        If Not IsNumeric(QtdArtigo.Text) Then
            MsgBox(Funções.LoadString("F0781"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            QtdArtigo.Focus()
            Return False
        Else
            If CDbl(QtdArtigo.Text) <= 0 Then
                MsgBox(Funções.LoadString("F0781"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                QtdArtigo.Focus()
                Return False
            End If
        End If
        If Not IsNumeric(CustoArtigo.Text) Then
            MsgBox(Funções.LoadString("F0782"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoArtigo.Focus()
            Return False
        Else
            If CDbl(CustoArtigo.Text) < 0 Then
                MsgBox(Funções.LoadString("F0782"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CustoArtigo.Focus()
                Return False
            End If
        End If
        If Not IsNumeric(TXIVA.Text) Then
            MsgBox(Funções.LoadString("F0783"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            TXIVA.Focus()
            Return False
        Else
            If CDbl(TXIVA.Text) < 0 Then
                MsgBox(Funções.LoadString("F0783"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                TXIVA.Focus()
                Return False
            End If
        End If
        If Not IsNumeric(CustoTotal.Text) Then
            MsgBox(Funções.LoadString("F0784"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoTotal.Focus()
            Return False
        Else
            If CDbl(CustoTotal.Text) < 0 Then
                MsgBox(Funções.LoadString("F0784"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CustoTotal.Focus()
                Return False
            End If
        End If

        ' The inactive check applies only when a cost centre is chosen. Clients are not checked.
        If CenCusto.Tag = "CenCusto" AndAlso Not (String.IsNullOrEmpty(CodCenCusto.Tag)) Then
            If RegCentroCusto.Inactivo Then
                MsgBox(Funções.LoadString("F5066"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodCenCusto.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ' ***** Procedimento que Verifica se existe Documento válido/não consolidado de acordo com os Dados iniciais
    Public Sub VerificarDocumentoEntrada()
        Dim SQLQuery As String = String.Empty
        Dim Sucesso As Boolean = False

        ' Construir Queries da Base de Dados
        SQLQuery = "SELECT UltEntrda, DscEntrda, CodRef01_, CodRef02_ FROM Entradas WHERE CodTipMov = '" & Funções.FixString(CodDocCusto.Tag) & "' AND "
        SQLQuery = SQLQuery & "DocEntrda = '" & Funções.FixString(RefDocumento.Text) & "' AND "
        SQLQuery = SQLQuery & "CodForNcd = '" & Funções.FixString(CodFornecedor.Tag) & "'"

        ' Executar Query;
        Using DS As DataSet = Funções.BDSelect(SQLQuery)
            With DS
                ' Verificar se base de dados retornou algum registo
                If .Tables.Count <> 0 AndAlso .Tables(0).Rows.Count <> 0 Then
                    Try
                        ' Processar Documento de Entrada;
                        With .Tables(0).Rows(0)
                            CodIntDocEntrada = If(.IsNull("UltEntrda") = False, .Item("UltEntrda"), "")
                            DscDocCusto.Text = If(.IsNull("DscEntrda") = False, .Item("DscEntrda"), "")
                            DscDocCusto.Enabled = False
                            Ref01.Text = If(.IsNull("CodRef01_") = False, .Item("CodRef01_"), "")
                            Ref01.Enabled = False
                            Ref02.Text = If(.IsNull("CodRef02_") = False, .Item("CodRef02_"), "")
                            Ref02.Enabled = False
                        End With

                        ' Calcular Próximo Código do Movimento de Material no Documento de Aquisição
                        CalcularCodItem()

                        Sucesso = True
                    Catch ex As Exception

                    End Try
                End If

                ' Limpar Memória
                .Clear()
            End With
        End Using

        ' Verificar se Carregamento teve sucesso para definir Código como vazio
        If Sucesso = False Then
            CodIntDocEntrada = -1

            ' With no match, the description and references can be typed only in the MovArmazem
            ' modes and only when VerificarMATS passes. It is called here without a message.
            If Me.Tag <> "AbrirEntradaArtigo" AndAlso
              Me.Tag <> "IncluirEntradaArtigo" AndAlso
              Licenciamento.VerificarMATS(Principal.Utilizador, False) Then
                DscDocCusto.Enabled = True
                Ref01.Enabled = True
                Ref02.Enabled = True
            Else
                DscDocCusto.Enabled = False
                Ref01.Enabled = False
                Ref02.Enabled = False
            End If
        End If
    End Sub

    ' ***** Procedimento que define a modo de funcionamento de um Documento
    Public Sub VerificarOrigem()
        If CenCusto.Tag = "CenCusto" Then
            CenCusto.Text = Funções.LoadString("F0052")

            If RegCentroCusto.Inactivo Then
                CodCenCusto.ForeColor = Color.Gray
            Else
                CodCenCusto.ForeColor = SystemColors.WindowText
            End If

            ' The last record loaded of each kind is restored. Code length is 20 for cost centres
            ' and 10 for clients, matching the designer limits.
            CodCenCusto.Tag = If(String.IsNullOrEmpty(RegCentroCusto.CodCenCusto) = False, RegCentroCusto.CodCenCusto, "")
            CodCenCusto.Text = If(String.IsNullOrEmpty(RegCentroCusto.Texto) = False, RegCentroCusto.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 20
        ElseIf CenCusto.Tag = "Cliente" Then
            CenCusto.Text = Funções.LoadString("F0053")
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(String.IsNullOrEmpty(RegCliente.CodCliente) = False, RegCliente.CodCliente, "")
            CodCenCusto.Text = If(String.IsNullOrEmpty(RegCliente.Texto) = False, RegCliente.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 10
        End If
    End Sub
End Class
