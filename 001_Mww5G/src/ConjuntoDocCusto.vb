''' <summary>
''' Collects filter criteria for cost documents and turns them into three matching outputs: a SQL
''' WHERE clause over the Gastos table (Condicao), a report-formula fragment using {Gastos.field}
''' syntax (CondicaoImp), and a readable summary (FDocCusto) with parallel key/value lists. The
''' supplier and document-type text boxes keep their resolved codes in Tag. TextChanged clears a Tag
''' once the text no longer starts with it, and CarregarFornecedor and ValidarTiposDocumentos
''' resolve the codes again. ProcurarRegistos checks the dates, rebuilds every output from scratch
''' and closes the dialog with OK, while Escape closes it with Cancel. Callers read the public
''' fields after the dialog returns.
''' </summary>
Public Class ConjuntoDocCusto
    ''' <summary>
    ''' Funcoes, Parametros and Propriedades are given Principal.Produto in Load and again in
    ''' LimparFiltro, before any string or record is loaded through them.
    ''' </summary>
    Private ReadOnly Funcoes As New ObsaRen.Functions
    Private ReadOnly Parametros As New ObsaRen.Parametros
    Private ReadOnly Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Holds the last supplier record loaded, so CarregarFornecedor can skip the lookup when the
    ''' code in Tag has not changed.
    ''' </summary>
    Private RegFornecedor As ObsaRen.Functions.Fornecedor
    Private RegTipoDocumento As New ObsaRen.Parametros.TipoDocumento
    ''' <summary>
    ''' SQL condition text; once a clause is added it starts with "WHERE " and later clauses are
    ''' joined with "AND ".
    ''' </summary>
    Public Condicao As String = String.Empty
    ''' <summary>
    ''' Report condition text; every clause starts with "AND ", so callers must append it after an
    ''' existing formula.
    ''' </summary>
    Public CondicaoImp As String = String.Empty
    ''' <summary>
    ''' FDocCustoParam and FDocCustoValor grow together, one entry per criterion: a resource key
    ''' such as "F0023" and the entered value, which is empty for status and archive flags.
    ''' </summary>
    Public FDocCustoParam As New List(Of String)
    Public FDocCustoValor As New List(Of String)
    ''' <summary>
    ''' Readable summary of the active criteria, with each criterion after the dates on its own
    ''' line.
    ''' </summary>
    Public FDocCusto As String
    ''' <summary>
    ''' Document-type codes accepted by the last ValidarTiposDocumentos run, in entry order;
    ''' duplicates are kept.
    ''' </summary>
    Public TiposDocumentos As New List(Of String)

    Private Sub ConjuntoDocCusto_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub ConjuntoDocCusto_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Funcoes.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funcoes
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            Me.Text = .LoadString("F0001")
            Me.Limpar.Text = .LoadString("F0002")
            Me.Procurar.Text = .LoadString("F0003")
            Me.LBData.Text = .LoadString("F0005") & ":"
            Me.LBDE.Text = .LoadString("F0006") & ":"
            Me.LBA.Text = .LoadString("F0007") & ":"
            Me.LBRefDocumento.Text = .LoadString("F0008") & ":"

            Me.TipoDocumento.Text = .LoadString("F0009")
            ' When types were set before the form shows, the type box is parsed again so the
            ' reference labels can take that type's own captions; otherwise the generic captions
            ' are used.
            If TiposDocumentos.Count <> 0 Then
                ValidarTiposDocumentos()
            Else
                Me.LBRef01.Text = .LoadString("F0087") & ":"
                Me.LBRef02.Text = .LoadString("F0088") & ":"
            End If
            Me.LBDescrição.Text = .LoadString("F0012") & ":"
            Me.Fornecedor.Text = .LoadString("F0013")
            Me.GBEstado.Text = .LoadString("F0014")
            Me.NadaImputado.Text = .LoadString("F0015")
            Me.ParcImputado.Text = .LoadString("F0016")
            Me.Imputado.Text = .LoadString("F0017")
            Me.SobreImputado.Text = .LoadString("F0018")
            Me.DocArquivado.Text = .LoadString("F3644")
        End With
    End Sub

    Private Sub CodFornecedor_GotFocus(sender As Object, e As System.EventArgs) Handles CodFornecedor.GotFocus, CodTipoDocumento.GotFocus
        ' Selecting everything on focus lets new typing replace the previous code or description.
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodFornecedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown
        ' F4 opens the supplier picker; Enter runs the search, which closes the dialog if the
        ' dates are valid.
        If e.KeyCode = Keys.F4 Then SeleccionarFornecedor() : Exit Sub
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub CodFornecedor_LostFocus(sender As Object, e As System.EventArgs) Handles CodFornecedor.LostFocus
        ' Tag rules: empty text clears the code. Text that still starts with the current Tag keeps
        ' that code, so with Tag "A12" the text "A12 X" stays "A12". Any other text, such as a
        ' typed "B7", becomes the new code to look up.
        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        ElseIf CodFornecedor.Tag <> "" Then
            If Not CodFornecedor.Text.StartsWith(CType(CodFornecedor.Tag, String)) Then
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        Else
            CodFornecedor.Tag = CodFornecedor.Text
        End If

        ' The lookup then overwrites both Tag and Text from the loaded record.
        CarregarFornecedor()
    End Sub

    Private Sub CodFornecedor_TextChanged(sender As Object, e As System.EventArgs) Handles CodFornecedor.TextChanged, CodTipoDocumento.TextChanged
        With DirectCast(sender, TextBox)
            ' Tag starts as Nothing, so the guard avoids calling StartsWith with a null prefix; an
            ' edit that breaks the prefix marks the code as unresolved.
            If .Tag IsNot Nothing AndAlso Not .Text.StartsWith(CType(.Tag, String)) Then .Tag = ""
        End With
    End Sub

    Private Sub CodTipoDocumento_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodTipoDocumento.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarTipoDocumento() : Exit Sub
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub CodTipoDocumento_LostFocus(sender As Object, e As System.EventArgs) Handles CodTipoDocumento.LostFocus
        ' Leaving the type box normalises its text and refreshes the reference labels to match the
        ' types it accepted.
        ValidarTiposDocumentos()
    End Sub

    Private Sub DataFim_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataInicio.KeyDown, DataFim.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub Fornecedor_Click(sender As Object, e As System.EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        ' Focus goes back to the code box, so its LostFocus will run the lookup again when the
        ' user moves on.
        Me.CodFornecedor.Focus()
    End Sub

    Private Sub Limpar_Click(sender As Object, e As System.EventArgs) Handles Limpar.Click
        ' Resets the controls only; the public outputs keep their previous values until the next
        ' search.
        LimparFiltro()
    End Sub

    Private Sub NadaImputado_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DocArquivado.KeyDown, SobreImputado.KeyDown, ParcImputado.KeyDown, NadaImputado.KeyDown, Imputado.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub Procurar_Click(sender As Object, e As System.EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    Private Sub RefDocumento_GotFocus(sender As Object, e As System.EventArgs) Handles RefDocumento.GotFocus, DscDocumento.GotFocus, Ref02.GotFocus, Ref01.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub RefDocumento_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RefDocumento.KeyDown, DscDocumento.KeyDown, Ref02.KeyDown, Ref01.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub TipoDocumento_Click(sender As Object, e As System.EventArgs) Handles TipoDocumento.Click
        SeleccionarTipoDocumento()
        Me.RefDocumento.Focus()
    End Sub

    Public Sub CarregarFornecedor()
        With RegFornecedor
            ' A lookup runs only when no supplier is cached yet or the cached code differs from
            ' Tag; otherwise the cached record is reused.
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedor.Tag Then
                .CodFornecedor = CStr(CodFornecedor.Tag)
                Funcoes.CarregarFornecedor(RegFornecedor)
            End If
            ' Whatever code and text the lookup leaves in the record become the box's Tag and
            ' upper-cased display text.
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub LimparFiltro()
        ' Product is assigned again so the LoadString calls below read from the current product.
        Funcoes.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        DataInicio.DateValue = ""
        DataFim.DateValue = ""
        TiposDocumentos.Clear()
        CodTipoDocumento.Tag = ""
        CodTipoDocumento.Text = ""
        RefDocumento.Text = ""
        LBRef01.Text = Funcoes.LoadString("F0087") & ":" : Ref01.Text = ""
        LBRef02.Text = Funcoes.LoadString("F0088") & ":" : Ref02.Text = ""
        DscDocumento.Text = ""
        CodFornecedor.Tag = ""
        CodFornecedor.Text = ""
        NadaImputado.Checked = False
        ParcImputado.Checked = False
        Imputado.Checked = False
        SobreImputado.Checked = False
        DocArquivado.Checked = False
    End Sub

    Public Sub ProcurarRegistos()
        Dim ReferLikeImp As String = String.Empty
        Dim ReferLikePes As String = String.Empty

        ' Each date is checked for validity before the two are compared, so CDate further down
        ' only ever receives parseable text. A failure shows a message, focuses the field and
        ' leaves the previous outputs untouched.
        If DataInicio.DateValue <> String.Empty And Not IsDate(DataInicio.DateValue) Then
            MsgBox(Funcoes.LoadString("F0019"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataInicio.Focus()
            Exit Sub
        End If
        If DataFim.DateValue <> String.Empty And Not IsDate(DataFim.DateValue) Then
            MsgBox(Funcoes.LoadString("F0021"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub
        End If
        If DataInicio.DateValue <> String.Empty AndAlso DataFim.DateValue <> String.Empty Then
            If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
                MsgBox(Funcoes.LoadString("F0022"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                DataFim.Focus()
                Exit Sub
            End If
        End If

        ' Outputs are cleared only after validation passes, so every successful search rebuilds
        ' them from nothing.
        Condicao = ""
        CondicaoImp = ""
        FDocCustoParam.Clear()
        FDocCustoValor.Clear()
        FDocCusto = ""

        If DataInicio.DateValue <> String.Empty Then
            ' The start date, when present, opens Condicao with WHERE; CondicaoImp always uses the
            ' AND form.
            Condicao = "WHERE Gastos.DatGastos >= " & Funcoes.FData(DataInicio.DateValue) & " "
            CondicaoImp = "AND {Gastos.DatGastos} >= " & Funcoes.FImpData(DataInicio.DateValue) & " "
            FDocCustoParam.Add("F0023") : FDocCustoValor.Add(DataInicio.DateValue)
            FDocCusto = Funcoes.LoadString("F0023") & " " & DataInicio.DateValue & " "
        End If

        If DataFim.DateValue <> String.Empty Then
            ' The end date goes through Funcoes.DiaCompleto before formatting; with both dates
            ' set, Condicao reads "WHERE Gastos.DatGastos >= x AND Gastos.DatGastos <= y ".
            Condicao &= (IIf(Condicao = "", "WHERE ", "AND ")) & "Gastos.DatGastos <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
            CondicaoImp &= "AND {Gastos.DatGastos} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
            If String.IsNullOrEmpty(DataInicio.DateValue) Then
                FDocCustoParam.Add("F0024") : FDocCustoValor.Add(DataFim.DateValue)
                FDocCusto = Funcoes.LoadString("F0024") & " " & DataFim.DateValue & " "
            Else
                ' With both dates set, the single F0023 entry is replaced by one combined entry.
                ' Its key holds F0023, the start date and F0025 separated by new lines, and its
                ' value is the end date, so a date range still takes one list slot.
                FDocCustoParam.RemoveAt(FDocCustoParam.Count - 1)
                FDocCustoValor.RemoveAt(FDocCustoValor.Count - 1)
                FDocCustoParam.Add("F0023" & Environment.NewLine & DataInicio.DateValue & Environment.NewLine & "F0025") : FDocCustoValor.Add(DataFim.DateValue)
                FDocCusto &= Funcoes.LoadString("F0025") & " " & DataFim.DateValue & " "
            End If
        End If

        ' Parsing the type box again makes the list match the visible text; codes the lookup
        ' rejects are dropped before the OR group is built.
        ValidarTiposDocumentos()
        If TiposDocumentos.Count <> 0 Then
            ' Types form a parenthesised OR group, with "(" deciding whether OR is needed; types A
            ' and B give "AND (Gastos.CodTipMov = 'A' OR Gastos.CodTipMov = 'B') ".
            Condicao &= IIf(Condicao = "", "WHERE (", "AND (")
            CondicaoImp &= "AND ("
            For Each Item As String In Me.TiposDocumentos
                Condicao &= IIf(Condicao.EndsWith("("), "", "OR ") & "Gastos.CodTipMov = '" & Funcoes.FixString(Item) & "' "
                CondicaoImp &= IIf(CondicaoImp.EndsWith("("), "", "OR ") & "{Gastos.CodTipMov} = '" & Funcoes.FixString(Item) & "' "
                FDocCustoParam.Add("F0026") : FDocCustoValor.Add(Item)
                FDocCusto &= IIf(FDocCusto = "", "", Environment.NewLine) & Funcoes.LoadString("F0026") & " " & Item
            Next
            Condicao = Condicao.Trim & ") "
            CondicaoImp = CondicaoImp.Trim & ") "
        End If

        ' Each text filter becomes a LIKE clause. The typed text passes through a
        ' Funcoes.ValidarTexto helper and then FixString before it is quoted; the SQL and report
        ' sides use different helpers.
        If RefDocumento.Text <> "" Then
            ReferLikeImp = Funcoes.ValidarTextoPesquisa(RefDocumento.Text)
            ReferLikePes = Funcoes.ValidarTextoImpressão(RefDocumento.Text)
            Condicao &= (IIf(Condicao = "", "WHERE ", "AND ")) & "Gastos.CodRefere LIKE '" & Funcoes.FixString(ReferLikeImp) & "' "
            CondicaoImp &= "AND {Gastos.CodRefere} LIKE '" & Funcoes.FixString(ReferLikePes) & "' "
            FDocCustoParam.Add("F0027") : FDocCustoValor.Add(RefDocumento.Text)
            FDocCusto &= IIf(FDocCusto = "", "", Environment.NewLine) & Funcoes.LoadString("F0027") & " " & RefDocumento.Text
        End If

        If Ref01.Text <> "" Then
            ReferLikeImp = Funcoes.ValidarTextoPesquisa(Ref01.Text)
            ReferLikePes = Funcoes.ValidarTextoImpressão(Ref01.Text)
            Condicao &= (IIf(Condicao = "", "WHERE ", "AND ")) & "Gastos.CodRef01_ LIKE '" & Funcoes.FixString(ReferLikeImp) & "' "
            CondicaoImp &= "AND {Gastos.CodRef01_} LIKE '" & Funcoes.FixString(ReferLikePes) & "' "
            FDocCustoParam.Add("F0028") : FDocCustoValor.Add(Ref01.Text)
            FDocCusto &= IIf(FDocCusto = "", "", Environment.NewLine) & Funcoes.LoadString("F0028") & " " & Ref01.Text
        End If

        If Ref02.Text <> "" Then
            ReferLikeImp = Funcoes.ValidarTextoPesquisa(Ref02.Text)
            ReferLikePes = Funcoes.ValidarTextoImpressão(Ref02.Text)
            Condicao &= (IIf(Condicao = "", "WHERE ", "AND ")) & "Gastos.CodRef02_ LIKE '" & Funcoes.FixString(ReferLikeImp) & "' "
            CondicaoImp &= "AND {Gastos.CodRef02_} LIKE '" & Funcoes.FixString(ReferLikePes) & "' "
            FDocCustoParam.Add("F0029") : FDocCustoValor.Add(Ref02.Text)
            FDocCusto &= IIf(FDocCusto = "", "", Environment.NewLine) & Funcoes.LoadString("F0029") & " " & Ref02.Text
        End If

        If DscDocumento.Text <> "" Then
            ReferLikeImp = Funcoes.ValidarTextoPesquisa(DscDocumento.Text)
            ReferLikePes = Funcoes.ValidarTextoImpressão(DscDocumento.Text)
            Condicao &= (IIf(Condicao = "", "WHERE ", "AND ")) & "Gastos.DscGastos LIKE '" & Funcoes.FixString(ReferLikeImp) & "' "
            CondicaoImp &= "AND {Gastos.DscGastos} LIKE '" & Funcoes.FixString(ReferLikePes) & "' "
            FDocCustoParam.Add("F0030") : FDocCustoValor.Add(DscDocumento.Text)
            FDocCusto &= IIf(FDocCusto = "", "", Environment.NewLine) & Funcoes.LoadString("F0030") & " " & DscDocumento.Text
        End If

        ' Text typed without a resolved Tag is taken as the code and looked up. Empty text clears
        ' Tag and still runs the lookup, which refreshes the cached record.
        If CodFornecedor.Tag = String.Empty And CodFornecedor.Text <> String.Empty Then
            CodFornecedor.Tag = CodFornecedor.Text
            CarregarFornecedor()
        ElseIf CodFornecedor.Text = String.Empty Then
            CodFornecedor.Tag = CodFornecedor.Text
            CarregarFornecedor()
        End If
        ' The filter uses the resolved code in Tag, while the summary and value list show the
        ' displayed text.
        If CodFornecedor.Tag <> String.Empty Then
            Condicao &= IIf(Condicao = "", "WHERE ", "AND ") & "Gastos.CodForNcd = '" & Funcoes.FixString(CodFornecedor.Tag) & "' "
            CondicaoImp &= "AND {Gastos.CodForNcd} = '" & Funcoes.FixString(CodFornecedor.Tag) & "' "
            FDocCustoParam.Add("F0031") : FDocCustoValor.Add(CodFornecedor.Text)
            FDocCusto &= IIf(FDocCusto = "", "", Environment.NewLine) & Funcoes.LoadString("F0031") & " " & CodFornecedor.Text
        End If

        ' Checked status boxes form one OR group; with partial and full checked it becomes
        ' "(Gastos.StaDocCst = 'P' OR Gastos.StaDocCst = 'I') ".
        If NadaImputado.Checked Or ParcImputado.Checked Or Imputado.Checked Or SobreImputado.Checked Then
            Condicao &= IIf(Condicao = "", "WHERE (", "AND (")
            CondicaoImp &= "AND ("

            If NadaImputado.Checked Then
                ' NadaImputado is always first after "(", so it never needs the OR prefix that the
                ' later boxes test for.
                Condicao &= "Gastos.StaDocCst = 'N' "
                CondicaoImp &= "{Gastos.StaDocCst} = 'N' "
                FDocCustoParam.Add("F0032") : FDocCustoValor.Add("")
                FDocCusto &= IIf(FDocCusto = "", "", Environment.NewLine) & Funcoes.LoadString("F0032") & " "
            End If
            If ParcImputado.Checked Then
                Condicao &= IIf(Condicao.EndsWith("("), "", "OR ") & "Gastos.StaDocCst = 'P' "
                CondicaoImp &= IIf(CondicaoImp.EndsWith("("), "", "OR ") & "{Gastos.StaDocCst} = 'P' "
                FDocCustoParam.Add("F0034") : FDocCustoValor.Add("")
                FDocCusto &= IIf(FDocCusto = "", "", Environment.NewLine) & Funcoes.LoadString("F0034") & " "
            End If
            If Imputado.Checked Then
                Condicao &= IIf(Condicao.EndsWith("("), "", "OR ") & "Gastos.StaDocCst = 'I' "
                CondicaoImp &= IIf(CondicaoImp.EndsWith("("), "", "OR ") & "{Gastos.StaDocCst} = 'I' "
                FDocCustoParam.Add("F0035") : FDocCustoValor.Add("")
                FDocCusto &= IIf(FDocCusto = "", "", Environment.NewLine) & Funcoes.LoadString("F0035") & " "
            End If
            If SobreImputado.Checked Then
                Condicao &= IIf(Condicao.EndsWith("("), "", "OR ") & "Gastos.StaDocCst = 'S' "
                CondicaoImp &= IIf(CondicaoImp.EndsWith("("), "", "OR ") & "{Gastos.StaDocCst} = 'S' "
                FDocCustoParam.Add("F0037") : FDocCustoValor.Add("")
                FDocCusto &= IIf(FDocCusto = "", "", Environment.NewLine) & Funcoes.LoadString("F0037") & " "
            End If

            Condicao = Condicao.Trim & ") "
            CondicaoImp = CondicaoImp.Trim & ") "
        End If

        If DocArquivado.Checked Then
            ' The boolean literal depends on the engine: JET uses False and True, SQL uses 0 and
            ' 1. Any other MotorBD value adds nothing to Condicao, though CondicaoImp still gets
            ' its clause.
            If Propriedades.MotorBD = "JET" Then
                Condicao &= (IIf(Condicao = "", "WHERE ", "AND ")) & "Gastos.FlgActivo = False "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condicao &= (IIf(Condicao = "", "WHERE ", "AND ")) & "Gastos.FlgActivo = 0 "
            End If
            CondicaoImp &= "AND {Gastos.FlgActivo} = False "
            FDocCustoParam.Add("F3644") : FDocCustoValor.Add("")
            FDocCusto &= IIf(FDocCusto = "", "", Environment.NewLine) & Funcoes.LoadString("F3644")
        Else
            ' Without the archive box, only active rows or rows with no flag are kept; the report
            ' side also accepts rows whose FlgFunCnr is True.
            If Propriedades.MotorBD = "JET" Then
                Condicao &= (IIf(Condicao = "", "WHERE ", "AND ")) & "(Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = True) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condicao &= (IIf(Condicao = "", "WHERE ", "AND ")) & "(Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = 1) "
            End If
            CondicaoImp &= "AND (IsNull({Gastos.FlgActivo}) OR {Gastos.FlgActivo} = True OR {Gastos.FlgFunCnr} = True) "
        End If

        ' The archive-off branch adds no summary text, so a search with no other criterion ends up
        ' with the single F0039 entry.
        If FDocCusto = "" Then FDocCustoParam.Add("F0039") : FDocCustoValor.Add("") : FDocCusto = Funcoes.LoadString("F0039")

        ' Setting DialogResult closes the modal form and signals the caller to read the outputs.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Public Sub SeleccionarFornecedor()
        With Principal.SelFornecedor
            .MultiFornecedor = False
            .Parametrização = False
            ' The picker opens on the current code when one is resolved; on OK the first selected
            ' item's text becomes the new code and is looked up at once.
            If CodFornecedor.Tag <> "" Then .Item = CStr(CodFornecedor.Tag)
            If .ShowDialog() = DialogResult.OK Then
                CodFornecedor.Tag = .LVParam.SelectedItems(0).Text
                CarregarFornecedor()
            End If
        End With
    End Sub

    Public Sub SeleccionarTipoDocumento()
        With Principal.SelTiposDocumentos
            .Parametrização = False
            ' Multi-select picker: on OK the list and the text box are rebuilt together as "A; B;"
            ' (Trim removes only the final space).
            .MultiTiposDocumentos = True
            If .ShowDialog() = DialogResult.OK Then
                TiposDocumentos.Clear()
                CodTipoDocumento.Text = ""
                For Each Item As ListViewItem In .LVParam.SelectedItems
                    TiposDocumentos.Add(Item.Text)
                    CodTipoDocumento.Text &= Item.Text & "; "
                Next
                CodTipoDocumento.Text = CodTipoDocumento.Text.Trim
            End If
        End With
    End Sub

    Public Sub ValidarTiposDocumentos()
        Dim TipoDocumentoIndex As String = String.Empty
        Dim TiposDoc As String = CodTipoDocumento.Text
        Dim LbRef01 As String = String.Empty
        Dim LbRef02 As String = String.Empty

        TiposDocumentos.Clear()
        CodTipoDocumento.Text = ""
        ' Spaces become separators and a final ";" ends the last token: "A; B" becomes "A;;B;".
        ' The loop takes "A", removes the empty segment with Remove(0, 1), then takes "B".
        TiposDoc = TiposDoc.Replace(" ", ";") & ";"

        While TiposDoc.IndexOf(";") <> -1
            If TiposDoc.Substring(0, TiposDoc.IndexOf(";")).Length <> 0 Then
                TipoDocumentoIndex = TiposDoc.Substring(0, TiposDoc.IndexOf(";")).Trim
                With RegTipoDocumento
                    .CodTipoDocumento = TipoDocumentoIndex.Trim

                    Parametros.CarregarTipoDocumento(Me.RegTipoDocumento)
                    ' A code is accepted unless the lookup's Texto equals "<-->"; rejected codes
                    ' are dropped from both the list and the rebuilt text.
                    If .Texto <> "<-->" Then
                        TiposDocumentos.Add(.CodTipoDocumento)
                        ' Only a single accepted type supplies its own TxtRef01 and TxtRef02
                        ' captions, with generic captions when those are blank. From the second
                        ' accepted code on, even a repeat such as "A;A", the generic captions are
                        ' used.
                        If TiposDocumentos.Count = 1 Then
                            LbRef01 = If(.TxtRef01 <> "", .TxtRef01 & ":", Funcoes.LoadString("F0087") & ":")
                            LbRef02 = If(.TxtRef02 <> "", .TxtRef02 & ":", Funcoes.LoadString("F0088") & ":")
                        Else
                            LbRef01 = Funcoes.LoadString("F0087") & ":"
                            LbRef02 = Funcoes.LoadString("F0088") & ":"
                        End If
                    End If
                End With
                TiposDoc = TiposDoc.Substring(TiposDoc.IndexOf(";") + 1)
            Else
                TiposDoc = TiposDoc.Remove(0, 1)
            End If
        End While

        For Each Item As String In Me.TiposDocumentos
            ' The box is rewritten in upper case as "CODE; " pairs with the trailing space
            ' trimmed, which keeps the text in the format the parser expects.
            CodTipoDocumento.Text &= Item.Trim.ToUpper & "; "
        Next
        CodTipoDocumento.Text = CodTipoDocumento.Text.Trim

        ' When no type is accepted, the locals stay empty and the generic captions are restored.
        Me.LBRef01.Text = If(LbRef01 <> String.Empty, LbRef01, Funcoes.LoadString("F0087") & ":")
        Me.LBRef02.Text = If(LbRef02 <> String.Empty, LbRef02, Funcoes.LoadString("F0088") & ":")
    End Sub
End Class
