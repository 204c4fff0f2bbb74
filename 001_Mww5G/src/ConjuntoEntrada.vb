' Filter dialog for stock entry documents. It collects dates, document type, references,
' description, supplier, order, responsible employee and consolidation state, and turns them into
' three parallel outputs when the search runs. ProcurarRegistos builds an SQL condition in
' Condicao, a report-formula condition in CondicaoImp using {Table.Field} syntax, and a readable
' summary in FiltroMovArmazem. It then copies the last two into MovArmazem and closes the dialog
' with OK. Each code box keeps its confirmed code in Tag and the shown text in Text, and the
' TextChanged and LostFocus handlers, the Carregar methods and the Seleccionar pickers all work to
' keep the two in step.
Option Explicit On
Option Infer Off
Imports ObsaRen

Public Class ConjuntoEntrada
    Private ReadOnly Funcoes As New Functions
    Private ReadOnly Parametros As New ObsaRen.Parametros
    Private ReadOnly Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Cache of the last record loaded for each lookup box; each Carregar method reloads its record
    ''' only when the cached code is empty or differs from the box's Tag.
    ''' </summary>
    Private RegEncomenda As New ObsaRen.Parametros.Encomenda
    Private RegFornecedor As Functions.Fornecedor
    Private RegResponsavel As New ObsaRen.Parametros.Funcionario
    Private RegTipoDocumento As New ObsaRen.Parametros.TipoDocumento
    ''' <summary>
    ''' Outputs of ProcurarRegistos, reset to empty at the start of every run that passes date
    ''' validation. Every fragment begins with "AND ", so the strings must be appended after an
    ''' existing condition rather than used alone.
    ''' </summary>
    Public Condicao As String = String.Empty
    Public CondicaoImp As String = String.Empty
    Public FiltroMovArmazem As String = String.Empty

    Private Sub ConjuntoMovArmazem_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Setting DialogResult on a form shown modally closes it, so Escape dismisses the filter
        ' without producing new conditions.
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.Cancel
    End Sub

    Private Sub ConjuntoMovArmazem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Actualizar Produto
        Funcoes.Produto = Principal.Produto
        ' The current product is pushed into the three helpers before any string or record is
        ' loaded; LimparFiltro repeats this step.
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        Dim Idioma As Functions = Funcoes
        With Idioma
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            Text = .LoadString("F1994") & " - " & .LoadString("F3858")
            Limpar.Text = .LoadString("F0002") 'Limpar
            Procurar.Text = .LoadString("F0003") 'Executar
            GBDocEntrada.Text = .LoadString("F3865")
            LBData.Text = .LoadString("F0005") & ":" 'Data Doc.:
            LBDE.Text = .LoadString("F0006") & ":"  'De:
            LBA.Text = .LoadString("F0007") & ":"   'A:
            LBRefDocumento.Text = .LoadString("F0008") & ":" 'Referência de Doc.:
            TipoDocumento.Text = .LoadString("F0009")
            ' Loads the still-empty document type so the two reference labels get captions before
            ' the form is shown.
            CarregarTipoDocumento()
            LBDescricao.Text = .LoadString("F1995") & ":" '"Descrição do Documento": 
            Fornecedor.Text = .LoadString("F0013") ' "Fornecedor"
            Encomenda.Text = .LoadString("F2688") ' Encomenda
            Responsavel.Text = .LoadString("F0908") ' Responsável
            Consolidada.Text = .LoadString("F1997") ' Consolidada
            NConsolidada.Text = .LoadString("F1998") ' Por Consolidar
        End With
    End Sub

    Private Sub CodEncomenda_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodEncomenda.GotFocus, CodFornecedor.GotFocus, CodResponsavel.GotFocus, CodTipoDocumento.GotFocus
        ' Selecting the whole content on focus lets a typed code replace the previous one in a
        ' single step.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodEncomenda_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodEncomenda.KeyDown
        ' Return runs the search directly from this box; F4 opens the order picker instead.
        If e.KeyCode = Keys.Return Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarEncomenda()
        End If
    End Sub

    Private Sub CodEncomenda_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodEncomenda.LostFocus
        ' Resolves Tag before loading. An empty box clears the code. A box with no code takes its
        ' text as the code. A box whose text no longer starts with the stored code also takes its
        ' text. Example: Tag "E10" and text "E105" keeps Tag "E10", because the text still starts
        ' with it.
        If CodEncomenda.Text = "" Then
            CodEncomenda.Tag = ""
        ElseIf CodEncomenda.Tag <> "" Then
            If Not CodEncomenda.Text.StartsWith(CStr(CodEncomenda.Tag)) Then
                CodEncomenda.Tag = CodEncomenda.Text
            End If
        Else
            CodEncomenda.Tag = CodEncomenda.Text
        End If

        ' Loading overwrites Text with the record's description, so the user sees what the code
        ' resolved to.
        CarregarEncomenda()
    End Sub

    Private Sub CodEncomenda_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodEncomenda.TextChanged, CodFornecedor.TextChanged, CodResponsavel.TextChanged, CodTipoDocumento.TextChanged
        Dim Caixa As TextBox = CType(sender, TextBox)
        ' Forgets the confirmed code once the text stops starting with it. Example: Tag "F7" and
        ' text edited to "G7" sets Tag to ""; editing to "F72" leaves Tag "F7". The Nothing check
        ' covers boxes never set since the form opened.
        If Caixa.Tag IsNot Nothing AndAlso Not Caixa.Text.StartsWith(CStr(Caixa.Tag)) Then
            Caixa.Tag = ""
        End If
    End Sub

    Private Sub CodFornecedor_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown
        If e.KeyCode = Keys.Return Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFornecedor()
        End If
    End Sub

    Private Sub CodFornecedor_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodFornecedor.LostFocus
        ' Same Tag resolution as CodEncomenda_LostFocus, followed by a supplier reload.
        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        ElseIf CodFornecedor.Tag <> "" Then
            If Not CodFornecedor.Text.StartsWith(CStr(CodFornecedor.Tag)) Then
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        Else
            CodFornecedor.Tag = CodFornecedor.Text
        End If
        CarregarFornecedor()
    End Sub

    Private Sub CodResponsavel_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodResponsavel.KeyDown
        If e.KeyCode = Keys.Return Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarResponsavel()
        End If
    End Sub

    Private Sub CodResponsavel_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodResponsavel.LostFocus
        ' Same Tag resolution as CodEncomenda_LostFocus, followed by an employee reload.
        If CodResponsavel.Text = "" Then
            CodResponsavel.Tag = ""
        ElseIf CodResponsavel.Tag <> "" Then
            If Not CodResponsavel.Text.StartsWith(CStr(CodResponsavel.Tag)) Then
                CodResponsavel.Tag = CodResponsavel.Text
            End If
        Else
            CodResponsavel.Tag = CodResponsavel.Text
        End If
        CarregarResponsavel()
    End Sub

    Private Sub CodTipoDocumento_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodTipoDocumento.KeyDown
        If e.KeyCode = Keys.Return Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarTipoDocumento()
        End If
    End Sub

    Private Sub CodTipoDocumento_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodTipoDocumento.LostFocus
        ' Same Tag resolution as CodEncomenda_LostFocus; the reload here also refreshes the two
        ' reference labels.
        If CodTipoDocumento.Text = "" Then
            CodTipoDocumento.Tag = ""
        ElseIf CodTipoDocumento.Tag <> "" Then
            If Not CodTipoDocumento.Text.StartsWith(CStr(CodTipoDocumento.Tag)) Then
                CodTipoDocumento.Tag = CodTipoDocumento.Text
            End If
        Else
            CodTipoDocumento.Tag = CodTipoDocumento.Text
        End If
        CarregarTipoDocumento()
    End Sub

    ''' <summary>
    ''' Both date fields run the search on Return; they have no picker key.
    ''' </summary>
    Private Sub DataInicio_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataInicio.KeyDown, DataFim.KeyDown
        If e.KeyCode = Keys.Return Then
            ProcurarRegistos()
        End If
    End Sub

    Private Sub Encomenda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Encomenda.Click
        SeleccionarEncomenda()
        ' Focus goes back to the code box whether or not the picker was confirmed.
        CodEncomenda.Focus()
    End Sub

    Private Sub Fornecedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        CodFornecedor.Focus()
    End Sub

    Private Sub Limpar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Limpar.Click
        LimparFiltro()
    End Sub

    ''' <summary>
    ''' Return on either consolidation check box runs the search with the current check states.
    ''' </summary>
    Private Sub Consolidada_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Consolidada.KeyDown, NConsolidada.KeyDown
        If e.KeyCode = Keys.Return Then
            ProcurarRegistos()
        End If
    End Sub

    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    Private Sub RefDocumento_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefDocumento.GotFocus, DscDocumento.GotFocus, Ref01.GotFocus, Ref02.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub Responsavel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Responsavel.Click
        SeleccionarResponsavel()
        CodResponsavel.Focus()
    End Sub

    ''' <summary>
    ''' The free-text fields share one Return handler that runs the search.
    ''' </summary>
    Private Sub RefDocumento_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RefDocumento.KeyDown, DscDocumento.KeyDown, Ref01.KeyDown, Ref02.KeyDown
        If e.KeyCode = Keys.Return Then
            ProcurarRegistos()
        End If
    End Sub

    Private Sub TipoDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDocumento.Click
        SeleccionarTipoDocumento()
        ' After choosing a type, focus moves on to the document reference field rather than back
        ' to the type code box.
        RefDocumento.Focus()
    End Sub

    Public Sub CarregarEncomenda()
        ' Garantir que o Conjunto de Dados está Correcto
        With RegEncomenda
            ' Reloads only when the cached record has no code or a different one, so repeated
            ' focus changes on an unchanged box do not query again.
            If (.CodEncomenda = "") OrElse (.CodEncomenda <> CStr(CodEncomenda.Tag)) Then
                .CodEncomenda = CStr(CodEncomenda.Tag)
                Parametros.CarregarEncomenda(RegEncomenda)
            End If

            ' Tag is set before Text because assigning Text fires TextChanged, which checks the
            ' new text against the new code. A description that does not start with the code
            ' clears Tag again at that point.
            CodEncomenda.Tag = .CodEncomenda
            CodEncomenda.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarFornecedor()

        ' Garantir que o Conjunto de Dados está Correcto
        With RegFornecedor
            ' Same cache test as CarregarEncomenda; the supplier record is loaded through Funcoes
            ' rather than Parametros.
            If (.CodFornecedor = "") OrElse (.CodFornecedor <> CStr(CodFornecedor.Tag)) Then
                .CodFornecedor = CStr(CodFornecedor.Tag)
                Funcoes.CarregarFornecedor(RegFornecedor)
            End If

            ' Preencher a Interface
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarResponsavel()
        With RegResponsavel
            If (.CodFuncionario = "") OrElse (.CodFuncionario <> CStr(CodResponsavel.Tag)) Then
                .CodFuncionario = CStr(CodResponsavel.Tag)
                ' The employee loader depends on the login entity. A cost-centre login passes "I",
                ' a client login passes "E", each with the entity's code, and any other login
                ' loads by the current user.
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    ' Carregar o Conjunto de Dados do Funcionário de acordo com o Centro de Custo de Controlo
                    Parametros.CarregarFuncionario(RegResponsavel, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    ' Carregar o Conjunto de Dados do Funcionário de acordo com o Centro de Custo de Controlo
                    Parametros.CarregarFuncionario(RegResponsavel, "E", Principal.LoginEntidade.CodeText)
                Else
                    Parametros.CarregarFuncionario(RegResponsavel, Principal.Utilizador)
                End If
            End If

            'Preencher a Interface
            CodResponsavel.Tag = .CodFuncionario
            CodResponsavel.Text = .Texto.ToUpper
            ' Inactive employees are greyed only for the three listed product codes; the colour is
            ' reset to ControlText in all other cases.
            CodResponsavel.ForeColor = If((Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW") And .Inactivo, Color.Gray, SystemColors.ControlText)
        End With
    End Sub

    Public Sub CarregarTipoDocumento()

        ' Garantir que o Conjunto de Dados está Correcto
        With RegTipoDocumento
            If (.CodTipoDocumento = "") OrElse (.CodTipoDocumento <> CStr(CodTipoDocumento.Tag)) Then
                .CodTipoDocumento = CStr(CodTipoDocumento.Tag)
                Parametros.CarregarTipoDocumento(RegTipoDocumento)
            End If

            ' Preencher a Interface
            CodTipoDocumento.Tag = .CodTipoDocumento
            ' The box shows the record's Texto only when it equals the literal "<-->"; otherwise
            ' it shows the type code in upper case.
            CodTipoDocumento.Text = If(CStr(.Texto) = "<-->", .Texto.ToUpper, .CodTipoDocumento.ToUpper)
            ' Each reference label uses the document type's own caption when that is non-empty,
            ' and falls back to the generic strings F0087 and F0088 otherwise.
            LBRef01.Text = If(CStr(.TxtRef01) <> "", .TxtRef01 & ":", Funcoes.LoadString("F0087") & ":")
            LBRef02.Text = If(CStr(.TxtRef02) <> "", .TxtRef02 & ":", Funcoes.LoadString("F0088") & ":")
        End With
    End Sub

    Public Sub LimparFiltro()

        'Actualizar Produto
        Funcoes.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' Clears every criterion and Tag but does not close the dialog; the cached Reg records are
        ' left as they are and are reloaded when a code changes.
        DataInicio.DateValue = ""
        DataFim.DateValue = ""
        CodTipoDocumento.Tag = ""
        CodTipoDocumento.Text = ""
        RefDocumento.Text = ""
        LBRef01.Text = Funcoes.LoadString("F0087") & ":"
        Ref01.Text = ""
        LBRef02.Text = Funcoes.LoadString("F0088") & ":"
        Ref02.Text = ""
        DscDocumento.Text = ""
        CodFornecedor.Tag = ""
        CodFornecedor.Text = ""
        CodEncomenda.Tag = ""
        CodEncomenda.Text = ""
        CodResponsavel.Tag = ""
        CodResponsavel.Text = ""
        CodResponsavel.ForeColor = SystemColors.ControlText
        Consolidada.Checked = False
        ' After clearing, only "not consolidated" is checked, so a search run right away still
        ' filters on that state.
        NConsolidada.Checked = True
    End Sub

    Public Sub ProcurarRegistos()
        Dim Estrutura As String
        Dim Pesquisa As String

        ' Each date is validated only when present; an invalid entry shows a message, focuses the
        ' field and stops before any output is touched.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) And Not IsDate(DataInicio.DateValue) Then
            MsgBox(Funcoes.LoadString("F0019"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataInicio.Focus()
            Exit Sub
        End If
        If Not String.IsNullOrEmpty(DataFim.DateValue) And Not IsDate(DataFim.DateValue) Then
            MsgBox(Funcoes.LoadString("F0021"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub
        End If
        ' Both dates are valid at this point, so CDate cannot fail; a start later than the end is
        ' rejected.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso Not String.IsNullOrEmpty(DataFim.DateValue) AndAlso CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
            MsgBox(Funcoes.LoadString("F0022"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub
        End If

        ' Outputs are rebuilt from scratch so that no criterion from an earlier search carries
        ' over.
        Condicao = ""
        CondicaoImp = ""
        FiltroMovArmazem = ""

        If Not String.IsNullOrEmpty(DataInicio.DateValue) Then
            ' The SQL and report clauses format the same date through different helpers, FData and
            ' FImpData, because the two condition syntaxes differ.
            Condicao = "AND Entradas.DatEntrda >= " + Funcoes.FData(DataInicio.DateValue) + " "
            CondicaoImp = "AND {Entradas.DatEntrda} >= " + Funcoes.FImpData(DataInicio.DateValue) + " "
            FiltroMovArmazem = Funcoes.LoadString("F0023") & " " & DataInicio.DateValue & " " 'De:
        End If
        If Not String.IsNullOrEmpty(DataFim.DateValue) Then
            ' The end date goes through Funcoes.DiaCompleto before formatting, and the bound uses
            ' <=, so the upper limit is whatever that call returns for the chosen day.
            Condicao += "AND Entradas.DatEntrda <= " + Funcoes.FData(CStr(Funcoes.DiaCompleto(DataFim.DateValue))) + " "
            CondicaoImp += "AND {Entradas.DatEntrda} <= " + Funcoes.FImpData(CStr(Funcoes.DiaCompleto(DataFim.DateValue))) + " "
            ' The summary reads F0024 plus the end date when no start was given, and F0025 plus
            ' the end date after a start, keeping both dates on one line.
            FiltroMovArmazem += Funcoes.LoadString(If(FiltroMovArmazem = "", "F0024", "F0025")) & " " & DataFim.DateValue & " " 'Até'E:
        End If
        ' A code typed without Enter or a picker has no Tag, so the raw text becomes the code; an
        ' empty box forces Tag to empty so no clause is added.
        If String.IsNullOrEmpty(CStr(CodTipoDocumento.Tag)) And Not String.IsNullOrEmpty(CodTipoDocumento.Text) Then
            CodTipoDocumento.Tag = CodTipoDocumento.Text
        ElseIf String.IsNullOrEmpty(CodTipoDocumento.Text) Then
            CodTipoDocumento.Tag = CodTipoDocumento.Text
        End If
        If Not String.IsNullOrEmpty(CStr(CodTipoDocumento.Tag)) Then
            ' FixString is applied to every value placed inside quotes in both condition strings.
            Condicao += "AND Entradas.CodTipMov = '" & Funcoes.FixString(CStr(CodTipoDocumento.Tag)) & "' "
            CondicaoImp += "AND {Entradas.CodTipMov} = '" & Funcoes.FixString(CStr(CodTipoDocumento.Tag)) & "' "
            ' From here on, each summary entry starts on a new line unless the summary is still
            ' empty.
            FiltroMovArmazem &= If(FiltroMovArmazem = "", "", Environment.NewLine) & Funcoes.LoadString("F0026") & " " & CodTipoDocumento.Tag 'Tipo Movimento:
        End If
        If Not String.IsNullOrEmpty(RefDocumento.Text) Then
            ' The SQL and report LIKE clauses use patterns produced by different helpers,
            ' ValidarTextoPesquisa and ValidarTextoImpressão, because the two syntaxes differ.
            Estrutura = Funcoes.ValidarTextoImpressão(RefDocumento.Text)
            Pesquisa = Funcoes.ValidarTextoPesquisa(RefDocumento.Text)
            Condicao += "AND Entradas.DocEntrda LIKE '" + Funcoes.FixString(Pesquisa) + "' "
            CondicaoImp += "AND {Entradas.DocEntrda} LIKE '" + Funcoes.FixString(Estrutura) + "' "
            FiltroMovArmazem += If(FiltroMovArmazem = "", "", Environment.NewLine) & Funcoes.LoadString("F0027") & " " + RefDocumento.Text 'Ref:
        End If
        ' Same LIKE handling as the document reference, applied to the first reference field.
        If Not String.IsNullOrEmpty(Ref01.Text) Then
            Estrutura = Funcoes.ValidarTextoImpressão(Ref01.Text)
            Pesquisa = Funcoes.ValidarTextoPesquisa(Ref01.Text)
            Condicao += "AND Entradas.CodRef01_ LIKE '" + Funcoes.FixString(Pesquisa) + "' "
            CondicaoImp += "AND {Entradas.CodRef01_} LIKE '" + Funcoes.FixString(Estrutura) + "' "
            FiltroMovArmazem += If(FiltroMovArmazem = "", "", Environment.NewLine) & Funcoes.LoadString("F0028") & " " + Ref01.Text 'Ref01:
        End If
        ' Same LIKE handling, applied to the second reference field.
        If Not String.IsNullOrEmpty(Ref02.Text) Then
            Estrutura = Funcoes.ValidarTextoImpressão(Ref02.Text)
            Pesquisa = Funcoes.ValidarTextoPesquisa(Ref02.Text)
            Condicao += "AND Entradas.CodRef02_ LIKE '" + Funcoes.FixString(Pesquisa) + "' "
            CondicaoImp += "AND {Entradas.CodRef02_} LIKE '" + Funcoes.FixString(Estrutura) + "' "
            FiltroMovArmazem += If(FiltroMovArmazem = "", "", Environment.NewLine) & Funcoes.LoadString("F0029") & " " + Ref02.Text 'Ref02:
        End If
        ' Same LIKE handling, applied to the document description.
        If Not String.IsNullOrEmpty(DscDocumento.Text) Then
            Estrutura = Funcoes.ValidarTextoImpressão(DscDocumento.Text)
            Pesquisa = Funcoes.ValidarTextoPesquisa(DscDocumento.Text)
            Condicao += "AND Entradas.DscEntrda LIKE '" + Funcoes.FixString(Pesquisa) + "' "
            CondicaoImp += "AND {Entradas.DscEntrda} LIKE '" + Funcoes.FixString(Estrutura) + "' "
            FiltroMovArmazem += If(FiltroMovArmazem = "", "", Environment.NewLine) & Funcoes.LoadString("F2000") & " " + DscDocumento.Text 'Descrição:
        End If
        ' Same Tag fallback as the document type: typed text becomes the supplier code, and an
        ' empty box clears it.
        If String.IsNullOrEmpty(CStr(CodFornecedor.Tag)) And Not String.IsNullOrEmpty(CodFornecedor.Text) Then
            CodFornecedor.Tag = CodFornecedor.Text
        ElseIf String.IsNullOrEmpty(CodFornecedor.Text) Then
            CodFornecedor.Tag = CodFornecedor.Text
        End If
        If Not String.IsNullOrEmpty(CStr(CodFornecedor.Tag)) Then
            Condicao += "AND Entradas.CodForNcd = '" + Funcoes.FixString(CStr(CodFornecedor.Tag)) + "' "
            CondicaoImp += "AND {Entradas.CodForNcd} = '" + Funcoes.FixString(CStr(CodFornecedor.Tag)) + "' "
            ' The summary shows the box's text, which can be the loaded description, while the
            ' condition uses the code in Tag.
            FiltroMovArmazem += If(FiltroMovArmazem = "", "", Environment.NewLine) & Funcoes.LoadString("F0031") & " " + CodFornecedor.Text
        End If
        ' Same Tag fallback, applied to the order code.
        If String.IsNullOrEmpty(CStr(CodEncomenda.Tag)) And Not String.IsNullOrEmpty(CodEncomenda.Text) Then
            CodEncomenda.Tag = CodEncomenda.Text
        ElseIf String.IsNullOrEmpty(CodEncomenda.Text) Then
            CodEncomenda.Tag = CodEncomenda.Text
        End If
        If Not String.IsNullOrEmpty(CStr(CodEncomenda.Tag)) Then
            ' This clause refers to ReqEnc rather than Entradas, so the query that consumes
            ' Condicao must expose that table.
            Condicao += "AND ReqEnc.CodRqcEnc = '" + Funcoes.FixString(CStr(CodEncomenda.Tag)) + "' "
            CondicaoImp += "AND {ReqEnc.CodRqcEnc} = '" + Funcoes.FixString(CStr(CodEncomenda.Tag)) + "' "
            FiltroMovArmazem += If(FiltroMovArmazem = "", "", Environment.NewLine) & Funcoes.LoadString("F2819") & " " + CodEncomenda.Text 'Encomenda:
        End If
        ' Same Tag fallback, applied to the responsible employee code.
        If String.IsNullOrEmpty(CStr(CodResponsavel.Tag)) And Not String.IsNullOrEmpty(CodResponsavel.Text) Then
            CodResponsavel.Tag = CodResponsavel.Text
        ElseIf String.IsNullOrEmpty(CodResponsavel.Text) Then
            CodResponsavel.Tag = CodResponsavel.Text
        End If
        If Not String.IsNullOrEmpty(CStr(CodResponsavel.Tag)) Then
            Condicao += "AND Entradas.CodFunCnr = '" + Funcoes.FixString(CStr(CodResponsavel.Tag)) + "' "
            CondicaoImp += "AND {Entradas.CodFunCnr} = '" + Funcoes.FixString(CStr(CodResponsavel.Tag)) + "' "
            FiltroMovArmazem += If(FiltroMovArmazem = "", "", Environment.NewLine) & Funcoes.LoadString("F0628") & " " + CodResponsavel.Text 'Responsável:
        End If


        ' A clause is added only when exactly one of the two boxes is checked; both or neither
        ' means no consolidation filter.
        If Consolidada.Checked And Not NConsolidada.Checked Then
            ' The SQL literal depends on the database engine (True for JET, 1 for SQL). Any other
            ' engine value adds nothing to Condicao, while the report clause is still added.
            If Propriedades.MotorBD = "JET" Then
                Condicao += "AND Entradas.FlgCnsLid = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condicao += "AND Entradas.FlgCnsLid = 1 "
            End If
            CondicaoImp += "AND {Entradas.FlgCnsLid} = True "
            FiltroMovArmazem += If(FiltroMovArmazem = "", "", Environment.NewLine) & Funcoes.LoadString("F2001") '"Movimentos Consolidados"
        End If
        ' "Not consolidated" also matches rows whose flag is NULL, in both the SQL and the report
        ' conditions.
        If Not Consolidada.Checked And NConsolidada.Checked Then
            If Propriedades.MotorBD = "JET" Then
                Condicao += "AND (Entradas.FlgCnsLid IS NULL OR Entradas.FlgCnsLid = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condicao += "AND (Entradas.FlgCnsLid IS NULL OR Entradas.FlgCnsLid = 0) "
            End If
            CondicaoImp += "AND (IsNull({Entradas.FlgCnsLid}) OR {Entradas.FlgCnsLid} = False) "
            FiltroMovArmazem += If(FiltroMovArmazem = "", "", Environment.NewLine) & Funcoes.LoadString("F1990") '"Movimentos N Consolidados"
        End If

        ' Only the report condition and the summary are written to MovArmazem; Condicao stays in
        ' this form's public field for the caller to read.
        MovArmazem.CondImprimir = CondicaoImp
        MovArmazem.FiltroMovArmazem = FiltroMovArmazem
        DialogResult = DialogResult.OK
    End Sub

    Public Sub SeleccionarEncomenda()
        With Principal.SelEncomendas
            ' Parametrizar Janela de Selecção
            .CodigoFornecedor = ""
            ' The order picker is opened with no supplier restriction and with issued and finished
            ' orders both included.
            .EncEmitidas = True
            .EncTerminadas = True

            ' Resultado da Selecção do Tipo de Documento
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' With the picker confirmed, the first selected row's text becomes the code, and
                ' the load fills the box's display text.
                CodEncomenda.Tag = .LVParam.SelectedItems(0).Text
                CarregarEncomenda()
            End If
        End With
    End Sub

    Public Sub SeleccionarFornecedor()
        With Principal.SelFornecedor
            ' Parametrizar Janela de Selecção
            .MultiFornecedor = False
            .Parametrização = False
            ' Indicar o Fornecedor Corrente
            If CodFornecedor.Tag <> "" Then .Item = CStr(CodFornecedor.Tag)

            ' Resultado da Janela de Selecção de Fornecedor
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodFornecedor.Tag = .LVParam.SelectedItems(0).Text
                CarregarFornecedor()
            End If
        End With
    End Sub

    Public Sub SeleccionarResponsavel()
        With Principal.SelFuncionarios
            ' Parametrizar Janela de Selecção
            .MultiFuncionarios = False

            ' Resultado da Selecção do Tipo de Documento
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The employee picker receives no preselected item; a confirmed choice replaces
                ' the code and reloads the employee.
                CodResponsavel.Tag = .LVParam.SelectedItems(0).Text
                CarregarResponsavel()
            End If
        End With
    End Sub

    Public Sub SeleccionarTipoDocumento()
        With Principal.SelTiposDocumentos
            ' Parametrizar Janela de Selecção
            .Parametrização = False
            .MultiTiposDocumentos = False
            ' Indicar o Tipo de Documento Corrente
            If CodTipoDocumento.Tag <> "" Then .Item = CStr(CodTipoDocumento.Tag)

            ' Resultado da Selecção do Tipo de Documento
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodTipoDocumento.Tag = .LVParam.SelectedItems(0).Text
                CarregarTipoDocumento()
            End If
        End With
    End Sub
End Class
