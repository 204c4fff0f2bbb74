''' <summary>
''' Modal filter dialog that turns the criteria a user enters into three filter strings for stock
''' entry documents and their movements: a query condition, a print condition and a readable
''' description. The criteria are document type, document reference, two extra references,
''' description, supplier, order, date range and article. Each code box keeps its last validated
''' code in its Tag. TextChanged, KeyPress and LostFocus keep that Tag up to date, and the Carregar
''' methods load the matching record, rewrite the box's text and cache the record so an unchanged
''' code is not reloaded. The Seleccionar methods open picker forms held by Principal and send the
''' chosen code through the same Carregar path. ProcurarRegistos checks the dates, rebuilds Condicao
''' together with MovArmazem.CondImprimir and MovArmazem.FiltroMovArmazem, and closes the dialog
''' with OK; Escape closes it with Cancel.
''' </summary>
Public Class ConjuntoDevolucoesFornecedores

    Inherits System.Windows.Forms.Form

#Region "Declarações"

    ''' <summary>
    ''' Funcoes, Parametros and Propriedades are all bound to Principal.Produto when the form is
    ''' built, so every lookup, string resource and setting used here comes from that product.
    ''' </summary>
    Private Funcoes As ObsaRen.Functions = New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private Parametros As ObsaRen.Parametros = New ObsaRen.Parametros With {.Produto = Principal.Produto}
    Private Propriedades As ObsaRen.Properties = New ObsaRen.Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Caret positions at which CodArtigo_KeyUp appends a dot. They stay 0 unless
    ''' Propriedades.PontosAutoCodArtigo is on, in which case the Load handler computes them.
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    Private MateriaisParam As ObsaRen.MateriaisParam = New ObsaRen.MateriaisParam
    ''' <summary>
    ''' The four Reg fields cache the last record loaded for each code box. The Carregar methods
    ''' compare the cached code with the box's Tag and call the loader only when the two differ or
    ''' the cached code is empty.
    ''' </summary>
    Private RegArtigo As ObsaRen.Functions.Artigo
    Private RegEncomenda As New ObsaRen.Parametros.Encomenda
    Private RegFornecedor As ObsaRen.Functions.Fornecedor
    Private RegTipoDocumento As New ObsaRen.Parametros.TipoDocumento
    ''' <summary>
    ''' Armazem is passed to the article loader and to the article picker. Condicao holds the query
    ''' condition built by ProcurarRegistos and is public, so it can be read once the dialog has
    ''' returned OK.
    ''' </summary>
    Public Armazem As String = String.Empty
    Public Condicao As String = String.Empty

#End Region

#Region "Código do Programador"

    '-> Cancelar o formulário com a tecla Escape
    Private Sub ConjuntoDevolucoesFornecedores_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        ' Setting DialogResult on a modal form closes it, so Escape dismisses the filter with
        ' Cancel and leaves Condicao unchanged.
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If

    End Sub

    '-> Inicializar o formulário
    Private Sub ConjuntoDevolucoesFornecedores_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Personalizar o formulário
        Me.MateriaisParam = Propriedades.MateriaisParam

        ' Captions come from resource strings. CarregarTipoDocumento runs in the middle of this
        ' block so LBRef01 and LBRef02 get their captions: either the defaults or the texts of the
        ' document type currently in CodTipoDocumento.
        With Funcoes
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            Text = .LoadString("F4351")
            Limpar.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")
            GBDocEntrada.Text = .LoadString("F3865")
            TipoDocumento.Text = .LoadString("F0009")
            LBRefDocumento.Text = .LoadString("F0008") & ":"
            CarregarTipoDocumento()
            LBDescricao.Text = .LoadString("F1995") & ":"
            Fornecedor.Text = .LoadString("F0013")
            Encomenda.Text = .LoadString("F2688")
            GBDevolucaoFornecedor.Text = .LoadString("F2135")
            LBData.Text = .LoadString("F4352") & ":"
            LBDE.Text = .LoadString("F0006") & ":"
            LBA.Text = .LoadString("F0007") & ":"
            Artigo.Text = .LoadString("F0045")
        End With

        ' Obter os critérios para determinação da existência de '.' no código
        If Propriedades.PontosAutoCodArtigo Then
            ' Each position skips the previous segment plus its dot. Example: with segment lengths
            ' 2, 3 and 2, NClasse is 2, NFamilia is 2+1+3 = 6 and NSubFamilia is 6+1+2 = 9.
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

    End Sub

    '-> Tratar das alterações efectuadas no artigo
    Private Sub CodArtigo_LostFocus(sender As Object, e As EventArgs) Handles CodArtigo.LostFocus

        ' The Tag holds the last validated code, while the text shows the record's Texto, which
        ' can be longer. An empty box clears the Tag. Text that still begins with the Tag keeps
        ' it. Any other text becomes the code to validate.
        If CodArtigo.Text = "" Then
            CodArtigo.Tag = ""
        ElseIf CodArtigo.Tag <> "" Then
            ' Para evitar a revalidação no caso de nada ter sido alterado
            If Not CodArtigo.Text.StartsWith(CStr(CodArtigo.Tag)) Then CodArtigo.Tag = CodArtigo.Text
        Else
            CodArtigo.Tag = CodArtigo.Text
        End If

        ' This call runs even when the Tag did not change. The cached RegArtigo then avoids a
        ' reload, but the text is still reset to the record's Texto, so characters typed after a
        ' valid code are discarded.
        CarregarArtigo()

    End Sub

    ''' <summary>
    ''' Shared by all four code boxes. It invalidates a box's Tag as soon as the user edits the
    ''' code, so the next LostFocus or search revalidates it.
    ''' </summary>
    Private Sub CodArtigo_TextChanged(sender As Object, e As EventArgs) Handles CodArtigo.TextChanged, CodTipoDocumento.TextChanged, CodFornecedor.TextChanged, CodEncomenda.TextChanged
        Dim tbx As TextBox = sender

        ' A Tag of Nothing means the box has not yet been through LostFocus or a loader, so there
        ' is nothing to invalidate. Otherwise the Tag is cleared once the text no longer starts
        ' with it. Example: Tag "AB" with text "AC" is cleared, while text "AB1" keeps it.
        If tbx.Tag Is Nothing Then
            ' Ie, não está definido para o evento LostFocus
        ElseIf Not tbx.Text.StartsWith(CStr(tbx.Tag)) Then
            ' Questionar apenas se o conteúdo dos objectos foi alterado
            tbx.Tag = ""
        End If

    End Sub

    ''' <summary>
    ''' F4 opens the article picker. Enter runs the search, which closes the dialog with OK if the
    ''' dates pass their checks.
    ''' </summary>
    Private Sub CodArtigo_KeyDown(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyDown

        If e.KeyCode = Keys.F4 Then SeleccionarArtigo() : Return
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()

    End Sub

    '-> Colocar o texto seleccionado quando o objecto está activo
    Private Sub CodArtigo_GotFocus(sender As Object, e As EventArgs) Handles CodArtigo.GotFocus, CodEncomenda.GotFocus, CodFornecedor.GotFocus, CodTipoDocumento.GotFocus
        ' Selecting all the text on focus means typing replaces the whole code instead of
        ' inserting into it.
        DirectCast(sender, TextBox).SelectAll()
    End Sub
    ''' <summary>
    ''' Typing a dot clears the Tag. On LostFocus the whole text then becomes the code to load, even
    ''' if it still begins with the previous code.
    ''' </summary>
    Private Sub CodArtigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodArtigo.KeyPress

        ' Para evitar a re-validação indevida do código introduzido
        If e.KeyChar = "."c Then CodArtigo.Tag = ""

    End Sub

    '-> Formatar o código do artigo
    Private Sub CodArtigo_KeyUp(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyUp

        ' Se activo tratar os pontos do código
        If Propriedades.PontosAutoCodArtigo AndAlso Not e.KeyCode = Keys.Back And Not e.KeyCode = Keys.Left And Not e.KeyCode = Keys.Right Then
            ' A dot is appended only when the caret sits at the end of the text and exactly at one
            ' of the computed positions. With positions 2, 6 and 9, typing "AB" gives "AB.", then
            ' "AB.CDE" gives "AB.CDE.". Backspace and the arrow keys are excluded so that deleting
            ' or moving over a dot does not add it back.
            If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                CodArtigo.Text += "."
                ' The caret moves to the end so typing continues after the new dot. Exit Sub
                ' matters when two positions are adjacent: with NClasse 2 and NFamilia 3, the
                ' caret at 3 would otherwise trigger a second dot in the same keystroke.
                CodArtigo.SelectionStart = CodArtigo.Text.Length
                Exit Sub
            End If
            If CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                CodArtigo.Text += "."
                CodArtigo.SelectionStart = CodArtigo.Text.Length
                Exit Sub
            End If
            If CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                CodArtigo.Text += "."
                CodArtigo.SelectionStart = CodArtigo.Text.Length
                Exit Sub
            End If
        End If

    End Sub

    '-> Carregar o Tipo de Documento
    Private Sub CodTipoDocumento_KeyDown(sender As Object, e As KeyEventArgs) Handles CodTipoDocumento.KeyDown
        ' Same key handling as the article box: F4 opens the document type picker and Enter runs
        ' the search.
        If e.KeyCode = Keys.F4 Then SeleccionarTipoDocumento() : Return
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    '-> Tratar das alterações efectuadas no tipo de documento
    Private Sub CodTipoDocumento_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodTipoDocumento.LostFocus

        ' Same Tag rules as the article box. The displayed text is compared with the validated
        ' code by prefix, so an unchanged code is not reloaded.
        If CodTipoDocumento.Text = "" Then
            CodTipoDocumento.Tag = ""
        ElseIf CodTipoDocumento.Tag <> "" Then
            ' Para evitar a revalidação no caso de nada ter sido alterado
            If Not CodTipoDocumento.Text.StartsWith(CStr(CodTipoDocumento.Tag)) Then CodTipoDocumento.Tag = CodTipoDocumento.Text
        Else
            CodTipoDocumento.Tag = CodTipoDocumento.Text
        End If

        ' Reloading the document type also refreshes the captions of the two extra reference
        ' fields.
        CarregarTipoDocumento()

    End Sub

    '-> Carregar o Fornecedor
    Private Sub CodFornecedor_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFornecedor.KeyDown

        ' F4 opens the supplier picker with the current code preselected; Enter runs the search.
        If e.KeyCode = Keys.F4 Then SeleccionarFornecedor() : Return
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()

    End Sub

    '-> Tratar das alterações efectuadas no Fornecedor
    Private Sub CodFornecedor_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodFornecedor.LostFocus

        ' Same Tag rules as the article box, applied to the supplier code.
        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        ElseIf CodFornecedor.Tag <> "" Then
            ' Para evitar a revalidação no caso de nada ter sido alterado
            If Not CodFornecedor.Text.StartsWith(CStr(CodFornecedor.Tag)) Then CodFornecedor.Tag = CodFornecedor.Text
        Else
            CodFornecedor.Tag = CodFornecedor.Text
        End If

        ' The supplier box shows the record's Texto after loading, which is why later checks
        ' compare by prefix.
        CarregarFornecedor()

    End Sub

    '-> Carregar a Encomenda
    Private Sub CodEncomenda_KeyDown(sender As Object, e As KeyEventArgs) Handles CodEncomenda.KeyDown

        ' F4 opens the order picker; Enter runs the search.
        If e.KeyCode = Keys.F4 Then SeleccionarEncomenda() : Return
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()

    End Sub

    '-> Tratar das alterações efectuadas na Encomenda 
    Private Sub CodEncomenda_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodEncomenda.LostFocus

        ' Same Tag rules as the article box, applied to the order code.
        If CodEncomenda.Text = "" Then
            CodEncomenda.Tag = ""
        ElseIf CodEncomenda.Tag <> "" Then
            ' Para evitar a revalidação no caso de nada ter sido alterado
            If Not CodEncomenda.Text.StartsWith(CStr(CodEncomenda.Tag)) Then CodEncomenda.Tag = CodEncomenda.Text
        Else
            CodEncomenda.Tag = CodEncomenda.Text
        End If

        ' The order record is loaded through Parametros rather than Funcoes.
        CarregarEncomenda()

    End Sub

    ''' <summary>
    ''' Enter in either date box runs the search. Invalid or reversed dates are caught there, not
    ''' here.
    ''' </summary>
    Private Sub DataInicio_KeyDown(sender As Object, e As KeyEventArgs) Handles DataInicio.KeyDown, DataFim.KeyDown

        If e.KeyCode = Keys.Enter Then ProcurarRegistos() : Return

    End Sub

    '-> Executar a operação de limpar
    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click

        ' Only the inputs and Tags are cleared. Condicao and the MovArmazem strings keep their
        ' values until the next search rebuilds them.
        LimparFiltro()

    End Sub

    '-> Colocar o texto seleccionado quando o objecto está activo
    Private Sub RefDocumento_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles RefDocumento.GotFocus, DscDocumento.GotFocus, Ref01.GotFocus, Ref02.GotFocus
        ' Selecting all the text on focus lets a new value replace the old one.
        DirectCast(sender, TextBox).SelectAll()
    End Sub
    ''' <summary>
    ''' Enter in any free-text criterion runs the search.
    ''' </summary>
    Private Sub RefDocumento_KeyDown(sender As Object, e As KeyEventArgs) Handles RefDocumento.KeyDown, Ref01.KeyDown, Ref02.KeyDown, DscDocumento.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    '-> Executar a operação de obter informaçao guardada no Record 
    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click

        ' Searching builds the filter strings and, if the dates are valid, closes the dialog with
        ' OK.
        ProcurarRegistos()

    End Sub

    '-> Escolher artigo a filtrar
    Private Sub Artigo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Artigo.Click

        ' Focus returns to the code box after the picker closes, whether or not a choice was made.
        SeleccionarArtigo()
        CodArtigo.Focus()

    End Sub

    '-> Escolher a encomenda a filtrar
    Private Sub Encomenda_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Encomenda.Click

        ' Focus goes back to the order code after the picker closes.
        SeleccionarEncomenda()
        CodEncomenda.Focus()

    End Sub


    '-> Escolher o Fornecedor a Filtrar
    Private Sub Fornecedor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Fornecedor.Click

        ' Focus goes back to the supplier code after the picker closes.
        SeleccionarFornecedor()
        CodFornecedor.Focus()

    End Sub

    '-> Escolher o tipo de documento
    Private Sub TipoDocumento_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TipoDocumento.Click

        SeleccionarTipoDocumento()
        ' Focus moves on to RefDocumento, the next criterion, rather than back to the type code.
        RefDocumento.Focus()

    End Sub

    '-> Carragar a classe de parametrizaçao do Artigo
    Public Sub CarregarArtigo()

        ' The loader runs only when the cached code is empty or differs from the Tag. Afterwards
        ' the Tag takes whatever code the loader left in the record, and the text takes the
        ' record's Texto in upper case, so the box always mirrors the cached record.
        With RegArtigo
            If .CodArtigo = "" OrElse .CodArtigo <> CodArtigo.Tag Then
                .CodArtigo = CodArtigo.Tag
                ' The article is loaded for Armazem and Principal.Utilizador.
                Funcoes.CarregarArtigoArmazem(RegArtigo, Armazem, Principal.Utilizador)
            End If
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
            ' Inactive articles are greyed but still kept as a filter. The empty-code check keeps
            ' a blank record in the normal colour.
            If .CodArtigo <> "" AndAlso .Inactivo Then
                CodArtigo.ForeColor = Color.Gray
            Else
                CodArtigo.ForeColor = SystemColors.WindowText
            End If
        End With

    End Sub

    '-> Carragar a classe de parametrizaçao da Encomenda
    Public Sub CarregarEncomenda()

        ' Same caching rule as CarregarArtigo; the order is loaded through Parametros and there is
        ' no inactive colouring.
        With RegEncomenda
            If .CodEncomenda = "" OrElse .CodEncomenda <> CodEncomenda.Tag Then
                .CodEncomenda = CodEncomenda.Tag
                Parametros.CarregarEncomenda(RegEncomenda)
            End If
            CodEncomenda.Tag = .CodEncomenda
            CodEncomenda.Text = .Texto.ToUpper
        End With

    End Sub

    '-> Carragar a classe de parametrizaçao do Fornecedor
    Public Sub CarregarFornecedor()

        ' Same caching rule as CarregarArtigo, loading the supplier through Funcoes.
        With RegFornecedor
            If .CodFornecedor = "" OrElse .CodFornecedor <> CodFornecedor.Tag Then
                .CodFornecedor = CodFornecedor.Tag
                Funcoes.CarregarFornecedor(RegFornecedor)
            End If
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
        End With

    End Sub

    '-> Carragar a classe de parametrizaçao do Tipo de Documento
    Public Sub CarregarTipoDocumento()

        ' Same caching rule as the other Carregar methods. This one also runs from Load, before
        ' any code has been entered.
        With RegTipoDocumento
            If .CodTipoDocumento = "" OrElse .CodTipoDocumento <> CodTipoDocumento.Tag Then
                .CodTipoDocumento = CodTipoDocumento.Tag
                Parametros.CarregarTipoDocumento(RegTipoDocumento)
            End If
            CodTipoDocumento.Tag = .CodTipoDocumento
            ' Unlike the other code boxes, this one shows the code itself. The record's Texto is
            ' shown only when it equals the marker "<-->".
            If .Texto = "<-->" Then
                CodTipoDocumento.Text = .Texto.ToUpper
            Else
                CodTipoDocumento.Text = .CodTipoDocumento.ToUpper
            End If
            ' The reference captions use the document type's own texts when defined. Otherwise
            ' they fall back to resources F0087 and F0088, the same defaults LimparFiltro
            ' restores.
            LBRef01.Text = If(.TxtRef01 <> "", .TxtRef01 & ":", Funcoes.LoadString("F0087") & ":")
            LBRef02.Text = If(.TxtRef02 <> "", .TxtRef02 & ":", Funcoes.LoadString("F0088") & ":")
        End With

    End Sub

    '-> Limpar Filtro
    Public Sub LimparFiltro()

        'Limpar Outros Detalhes
        CodTipoDocumento.Tag = ""
        ' Each Tag is cleared along with its text, so the next search does not reuse a code
        ' validated before the reset.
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
        ' An empty DateValue is what ProcurarRegistos treats as "no bound".
        DataInicio.DateValue = ""
        DataFim.DateValue = ""
        CodArtigo.Tag = ""
        CodArtigo.Text = ""
        ' Resets the grey colour that an inactive article may have left.
        CodArtigo.ForeColor = SystemColors.WindowText

    End Sub

    '-> Procurar Registos
    Public Sub ProcurarRegistos()

        ' For each text criterion, ImpTexto and PesTexto hold the print and query forms of the
        ' typed text. Both are overwritten by each criterion in turn.
        Dim ImpTexto As String = String.Empty
        ' If every criterion is empty, all three strings stay empty and the dialog still closes
        ' with OK.
        Dim PesTexto As String = String.Empty

        ' Testar datas
        If DataInicio.DateValue <> "" And Not IsDate(DataInicio.DateValue) Then
            ' A non-empty date must pass IsDate. The first bad box gets focus, the dialog stays
            ' open, and the filter strings are left as they were.
            MsgBox(Funcoes.LoadString("F0019"), vbExclamation, Funcoes.LoadString("F0020"))
            DataInicio.Focus()
            Exit Sub
        End If
        If DataFim.DateValue <> "" And Not IsDate(DataFim.DateValue) Then
            MsgBox(Funcoes.LoadString("F0021"), vbExclamation, Funcoes.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub
        End If
        If DataInicio.DateValue <> "" And DataFim.DateValue <> "" Then
            ' A start later than the end is refused, for example 10/03 to 01/03. Equal dates pass.
            If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
                MsgBox(Funcoes.LoadString("F0022"), vbExclamation, Funcoes.LoadString("F0020"))
                DataFim.Focus()
                Exit Sub
            End If
        End If

        'Inicializar o filtro
        Condicao = ""
        ' Condicao, CondImprimir and FiltroMovArmazem are cleared together here, and every block
        ' below extends all three. Each block's Condicao = "" test therefore stands for all three:
        ' the first criterion starts each string, and later ones append, with FiltroMovArmazem
        ' going onto a new line.
        MovArmazem.CondImprimir = ""
        MovArmazem.FiltroMovArmazem = ""

        ' Text typed without leaving the box has an empty Tag, so it is validated now through
        ' CarregarTipoDocumento. A set Tag with empty text means the user cleared the box, so the
        ' Tag is cleared too.
        If CodTipoDocumento.Tag = "" Then
            If CodTipoDocumento.Text <> "" Then CodTipoDocumento.Tag = CodTipoDocumento.Text : CarregarTipoDocumento()
        Else
            If CodTipoDocumento.Text = "" Then CodTipoDocumento.Tag = CodTipoDocumento.Text
        End If

        ' Só procurar se alguma coisa estiver definida
        If CodTipoDocumento.Tag <> "" Then
            If Condicao = "" Then
                ' Exact match on the validated code from the Tag, passed through FixString.
                ' Condicao uses plain Table.Column names and CondImprimir the braced
                ' {Table.Column} form. Every fragment starts with AND and ends with a space, so
                ' the strings are sequences of AND terms rather than a stand-alone clause.
                Condicao = "AND (Entradas.CodTipMov = '" & Funcoes.FixString(CodTipoDocumento.Tag) & "') "
                MovArmazem.CondImprimir = "AND ({Entradas.CodTipMov} = '" & Funcoes.FixString(CodTipoDocumento.Tag) & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0026") & " " & CodTipoDocumento.Tag
            Else
                Condicao = Condicao & "AND (Entradas.CodTipMov = '" & Funcoes.FixString(CodTipoDocumento.Tag) & "') "
                MovArmazem.CondImprimir = MovArmazem.CondImprimir & "AND ({Entradas.CodTipMov} = '" & Funcoes.FixString(CodTipoDocumento.Tag) & "') "
                MovArmazem.FiltroMovArmazem = MovArmazem.FiltroMovArmazem & Environment.NewLine + Funcoes.LoadString("F0026") & " " & CodTipoDocumento.Tag
            End If
        End If

        ' Carregar por referência do documento
        If RefDocumento.Text <> "" Then

            ' Text criteria use LIKE. The query fragment takes ValidarTextoPesquisa's result and
            ' the print fragment takes ValidarTextoImpressão's, each then passed through
            ' FixString; the description shows the text as typed.
            ImpTexto = Funcoes.ValidarTextoImpressão(RefDocumento.Text)
            PesTexto = Funcoes.ValidarTextoPesquisa(RefDocumento.Text)

            If Condicao = "" Then
                Condicao = "AND (Entradas.DocEntrda LIKE '" & Funcoes.FixString(PesTexto) & "') "
                MovArmazem.CondImprimir = "AND ({Entradas.DocEntrda} LIKE '" & Funcoes.FixString(ImpTexto) & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0027") & " " & RefDocumento.Text
            Else
                Condicao = Condicao & "AND (Entradas.DocEntrda LIKE '" & Funcoes.FixString(PesTexto) & "') "
                MovArmazem.CondImprimir = MovArmazem.CondImprimir & "AND ({Entradas.DocEntrda} LIKE '" & Funcoes.FixString(ImpTexto) & "') "
                MovArmazem.FiltroMovArmazem = MovArmazem.FiltroMovArmazem & Environment.NewLine + Funcoes.LoadString("F0027") & " " & RefDocumento.Text
            End If

        End If

        ' Carregar por Ref01
        If Ref01.Text <> "" Then

            ' Same LIKE pattern, applied to the first extra reference column.
            ImpTexto = Funcoes.ValidarTextoImpressão(Ref01.Text)
            PesTexto = Funcoes.ValidarTextoPesquisa(Ref01.Text)

            If Condicao = "" Then
                Condicao = "AND (Entradas.CodRef01_ LIKE '" & Funcoes.FixString(PesTexto) & "') "
                MovArmazem.CondImprimir = "AND ({Entradas.CodRef01_} LIKE '" & Funcoes.FixString(ImpTexto) & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0028") & " " & Ref01.Text
            Else
                Condicao = Condicao & "AND (Entradas.CodRef01_ LIKE '" & Funcoes.FixString(PesTexto) & "') "
                MovArmazem.CondImprimir = MovArmazem.CondImprimir & "AND ({Entradas.CodRef01_} LIKE '" & Funcoes.FixString(ImpTexto) & "') "
                MovArmazem.FiltroMovArmazem = MovArmazem.FiltroMovArmazem & Environment.NewLine + Funcoes.LoadString("F0028") & " " & Ref01.Text
            End If
        End If

        ' Carregar por Ref02
        If Ref02.Text <> "" Then

            ' Same LIKE pattern, applied to the second extra reference column.
            ImpTexto = Funcoes.ValidarTextoImpressão(Ref02.Text)
            PesTexto = Funcoes.ValidarTextoPesquisa(Ref02.Text)

            If Condicao = "" Then
                Condicao = "AND (Entradas.CodRef02_ LIKE '" & Funcoes.FixString(PesTexto) & "') "
                MovArmazem.CondImprimir = "AND ({Entradas.CodRef02_} LIKE '" & Funcoes.FixString(ImpTexto) & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0029") & " " & Ref02.Text
            Else
                Condicao = Condicao & "AND (Entradas.CodRef02_ LIKE '" & Funcoes.FixString(PesTexto) & "') "
                MovArmazem.CondImprimir = MovArmazem.CondImprimir & "AND ({Entradas.CodRef02_} LIKE '" & Funcoes.FixString(ImpTexto) & "') "
                MovArmazem.FiltroMovArmazem = MovArmazem.FiltroMovArmazem & Environment.NewLine + Funcoes.LoadString("F0029") & " " & Ref02.Text
            End If

        End If

        ' Carregar por Descricao
        If DscDocumento.Text <> "" Then

            ' Same LIKE pattern, applied to the document description column.
            ImpTexto = Funcoes.ValidarTextoImpressão(DscDocumento.Text)
            PesTexto = Funcoes.ValidarTextoPesquisa(DscDocumento.Text)

            If Condicao = "" Then
                Condicao = "AND (Entradas.DscEntrda LIKE '" & Funcoes.FixString(PesTexto) & "') "
                MovArmazem.CondImprimir = "AND ({Entradas.DscEntrda} LIKE '" & Funcoes.FixString(ImpTexto) & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F2000") & " " & DscDocumento.Text
            Else
                Condicao = Condicao & "AND (Entradas.DscEntrda LIKE '" & Funcoes.FixString(PesTexto) & "') "
                MovArmazem.CondImprimir = MovArmazem.CondImprimir & "AND ({Entradas.DscEntrda} LIKE '" & Funcoes.FixString(ImpTexto) & "') "
                MovArmazem.FiltroMovArmazem = MovArmazem.FiltroMovArmazem & Environment.NewLine + Funcoes.LoadString("F2000") & " " & DscDocumento.Text
            End If

        End If

        ' Carregar razao social
        If CodFornecedor.Tag = "" Then
            ' Same Tag synchronisation as for the document type. Supplier text typed without
            ' leaving the box is validated here before it is used.
            If CodFornecedor.Text <> "" Then CodFornecedor.Tag = CodFornecedor.Text : CarregarFornecedor()
        Else
            If CodFornecedor.Text = "" Then CodFornecedor.Tag = CodFornecedor.Text
        End If

        ' Só procurar se alguma coisa estiver definida
        If CodFornecedor.Tag <> "" Then

            ' Carregar por Codigo Fornecedor
            If Condicao = "" Then
                ' The condition uses the validated code from the Tag, but the description uses the
                ' box's text, which is the record's Texto.
                Condicao = "AND (Entradas.CodForNcd = '" & Funcoes.FixString(CodFornecedor.Tag) & "') "
                MovArmazem.CondImprimir = "AND ({Entradas.CodForNcd} = '" & Funcoes.FixString(CodFornecedor.Tag) & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0031") & " " & CodFornecedor.Text
            Else
                Condicao = Condicao & "AND (Entradas.CodForNcd = '" & Funcoes.FixString(CodFornecedor.Tag) & "') "
                MovArmazem.CondImprimir = MovArmazem.CondImprimir & "AND ({Entradas.CodForNcd} = '" & Funcoes.FixString(CodFornecedor.Tag) & "') "
                MovArmazem.FiltroMovArmazem = MovArmazem.FiltroMovArmazem & Environment.NewLine + Funcoes.LoadString("F0031") & " " & CodFornecedor.Text
            End If

        End If

        If CodEncomenda.Tag = "" Then
            ' Same Tag synchronisation for the order code.
            If CodEncomenda.Text <> "" Then CodEncomenda.Tag = CodEncomenda.Text : CarregarEncomenda()
        Else
            If CodEncomenda.Text = "" Then CodEncomenda.Tag = CodEncomenda.Text
        End If

        ' Só procurar se alguma coisa estiver definida
        If CodEncomenda.Tag <> "" Then

            ' Carregar por Codigo de Encomenda
            If Condicao = "" Then
                ' The order condition filters on the ReqEnc table, not Entradas.
                Condicao = "AND (ReqEnc.CodRqcEnc = '" & Funcoes.FixString(CodEncomenda.Tag) & "') "
                MovArmazem.CondImprimir = "AND ({ReqEnc.CodRqcEnc} = '" & Funcoes.FixString(CodEncomenda.Tag) & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F2819") & " " & CodEncomenda.Text
            Else
                Condicao = Condicao & "AND (ReqEnc.CodRqcEnc = '" & Funcoes.FixString(CodEncomenda.Tag) & "') "
                MovArmazem.CondImprimir = MovArmazem.CondImprimir & "AND ({ReqEnc.CodRqcEnc} = '" & Funcoes.FixString(CodEncomenda.Tag) & "') "
                MovArmazem.FiltroMovArmazem = MovArmazem.FiltroMovArmazem & Environment.NewLine + Funcoes.LoadString("F2819") & " " & CodEncomenda.Text
            End If

        End If

        ' Carregar por Data
        If DataInicio.DateValue <> "" Then

            If Condicao = "" Then
                ' Date bounds compare Movimentos.DatMovMto. FData formats the value for the query
                ' and FImpData for the print condition; the range was already checked above.
                Condicao = "AND (Movimentos.DatMovMto >= " & Funcoes.FData(DataInicio.DateValue) & ") "
                MovArmazem.CondImprimir = "AND ({Movimentos.DatMovMto} >= " & Funcoes.FImpData(DataInicio.DateValue) & ") "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0023") & " " & DataInicio.DateValue & " "
            Else
                Condicao = Condicao & "AND (Movimentos.DatMovMto >= " & Funcoes.FData(DataInicio.DateValue) & ") "
                MovArmazem.CondImprimir = MovArmazem.CondImprimir & "AND ({Movimentos.DatMovMto} >= " & Funcoes.FImpData(DataInicio.DateValue) & ") "
                MovArmazem.FiltroMovArmazem = MovArmazem.FiltroMovArmazem & Environment.NewLine + Funcoes.LoadString("F0023") & " " & DataInicio.DateValue & " "
            End If

        End If
        If DataFim.DateValue <> "" Then

            If Condicao = "" Then
                ' The end bound is passed through DiaCompleto before formatting and is compared
                ' with <=.
                Condicao = "AND (Movimentos.DatMovMto <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & ") "
                MovArmazem.CondImprimir = "AND ({Movimentos.DatMovMto} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & ") "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0024") & " " & DataFim.DateValue & " "
            Else
                Condicao = Condicao & "AND (Movimentos.DatMovMto <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & ") "
                MovArmazem.CondImprimir = MovArmazem.CondImprimir & "AND ({Movimentos.DatMovMto} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & ") "
                ' When both dates are set, the end label F0025 goes on the same line as the start
                ' date, so the description reads as one range. With only an end date, it goes on
                ' its own line with F0024.
                If DataInicio.DateValue = "" Then
                    MovArmazem.FiltroMovArmazem = MovArmazem.FiltroMovArmazem & Environment.NewLine & Funcoes.LoadString("F0024") & " " & DataFim.DateValue & " "
                Else
                    MovArmazem.FiltroMovArmazem = MovArmazem.FiltroMovArmazem & Funcoes.LoadString("F0025") & " " & DataFim.DateValue & " "
                End If
            End If
        End If

        ' Same Tag synchronisation for the article code, which runs CarregarArtigo with Armazem if
        ' needed.
        If CodArtigo.Tag = "" Then
            If CodArtigo.Text <> "" Then CodArtigo.Tag = CodArtigo.Text : CarregarArtigo()
        Else
            If CodArtigo.Text = "" Then CodArtigo.Tag = CodArtigo.Text
        End If

        ' Carregar por Artigo
        If CodArtigo.Tag <> "" Then
            If Condicao = "" Then
                ' The article condition targets Movimentos.CodArtigo with the validated code,
                ' while the description uses the displayed text.
                Condicao = "AND (Movimentos.CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "') "
                MovArmazem.CondImprimir = "AND ({Movimentos.CodArtigo} = '" & Funcoes.FixString(CodArtigo.Tag) & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0204") & " " & CodArtigo.Text
            Else
                Condicao = Condicao & "AND (Movimentos.CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "') "
                MovArmazem.CondImprimir = MovArmazem.CondImprimir & "AND ({Movimentos.CodArtigo} = '" & Funcoes.FixString(CodArtigo.Tag) & "') "
                MovArmazem.FiltroMovArmazem = MovArmazem.FiltroMovArmazem & Environment.NewLine + Funcoes.LoadString("F0204") & " " & CodArtigo.Text
            End If

        End If

        ' Retornar quando preparar filtro
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    '-> Seleccionar um Artigo
    Public Sub SeleccionarArtigo()

        ' The article picker is set to single-article mode in Armazem with no warehouse choice
        ' before it is shown.
        With Principal.SelArtigosArmazem
            .Armazem = Armazem
            .SelArmazem = False
            .MultiArtigos = False
            .CodigoOT = ""
            .CódigoObjecto = ""
            .ShowDialog()
            ' DoEvents processes pending window messages after the picker closes, before its
            ' result is read.
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' ObjPrincipal names the list the choice came from. From LVParam the code is the
                ' item's Tag; from LVSubstitutos it is the item's Text. If neither matches, the
                ' Tag is unchanged and CarregarArtigo reloads the same code. SelectedItems(0)
                ' requires that an OK result carries a selection.
                If .ObjPrincipal = .LVParam.Name Then
                    CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                    CodArtigo.Tag = .LVSubstitutos.SelectedItems(0).Text
                End If
                CarregarArtigo()
            End If
        End With

    End Sub

    '-> Seleccionar uma encomenda
    Public Sub SeleccionarEncomenda()

        With Principal.SelEncomendas
            ' CodigoFornecedor is cleared, so the supplier chosen in this form is not passed to
            ' the order picker.
            .CodigoFornecedor = ""
            .EncEmitidas = True
            .EncTerminadas = True
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' The selected item's Text becomes the Tag, and CarregarEncomenda then rewrites
                ' the box from the loaded record.
                CodEncomenda.Tag = .LVParam.SelectedItems(0).Text
                CarregarEncomenda()
            End If
        End With

    End Sub

    '-> Seleccionar um Fornecedor
    Public Sub SeleccionarFornecedor()

        With Principal.SelFornecedor
            .MultiFornecedor = False
            .Parametrização = False
            ' The current supplier code, if any, is handed to the picker as Item. The chosen
            ' item's Text then becomes the new Tag.
            If CodFornecedor.Tag <> "" Then .Item = CodFornecedor.Tag
            .ShowDialog()
            System.Windows.Forms.Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodFornecedor.Tag = .LVParam.SelectedItems(0).Text
                CarregarFornecedor()
            End If
        End With

    End Sub

    '-> Seleccionar um tipo de documento
    Public Sub SeleccionarTipoDocumento()

        With Principal.SelTiposDocumentos
            .Parametrização = False
            .MultiTiposDocumentos = False
            ' The current document type code, if any, is preselected. On OK, the chosen code is
            ' loaded, which also refreshes the reference captions.
            If CodTipoDocumento.Tag <> "" Then .Item = CodTipoDocumento.Tag
            .ShowDialog()
            System.Windows.Forms.Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodTipoDocumento.Tag = .LVParam.SelectedItems(0).Text
                CarregarTipoDocumento()
            End If
        End With

    End Sub

#End Region


End Class
