' Edits one material forecast line (article, quantity, unit, unit cost, forecast cost, rubric),
' with the mode string in Me.Tag choosing the table, the parent list view and the access code.
' "Abrir" modes load a row selected in RegFMP, RegOT, RegPlanManut or RegPrep and can step through
' that list. "Incluir" modes insert a key-only placeholder at load, fill it on save and delete it
' on cancel. The "Proxima" modes touch no table and work on RegOT.NotasPrevisoes and RegPrep.LV2.
' Saves pass ValidarDados, write the row or note, mirror it into the parent list and set
' RegAlterado. Callers set Tag, CodFicha, OT, CodPrep and CodObjecto before showing the form.
Imports ObsaRen

Public Class RegFMPArtigo
    ''' <summary>
    ''' The three helpers are each bound to Principal.Produto; Funções supplies localized strings,
    ''' database calls, access checks and article loading for every routine below.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    'Variáveis Auxiliares
    Private Alterar As Boolean = True
    'Variáveis Globais
    Private MateriaisParam As New MateriaisParam, NClasse As Integer = 0, NFamilia As Integer = 0, NSubFamilia As Integer = 0
    ''' <summary>
    ''' Reg is the zero-based index of the current item in the parent list view and TotalReg is that
    ''' list's item count, both captured when the form opens. CodReg is the UltAptPrv key of the row
    ''' being edited, read from the list item's Tag or produced by an Incluir routine.
    ''' IncluirPrepOTArtigoProxima sets Reg to -1, so that no list index equals it in the duplicate
    ''' scan.
    ''' </summary>
    Private Reg As Integer = 0, TotalReg As Integer = 0, CodReg As Integer
    ''' <summary>
    ''' Holds the last article loaded by CarregarArtigo; its CodArtigo is compared with
    ''' CodArtigo.Tag so that an unchanged code is not reloaded.
    ''' </summary>
    Private RegArtigo As Functions.Artigo
    ''' <summary>
    ''' Holds the equipment object last loaded for the article picker, so SeleccionarArtigo reloads
    ''' it only when CodObjecto changes.
    ''' </summary>
    Private RegObjecto As Functions.Objecto
    ''' <summary>
    ''' Holds the last rubric loaded, compared with CodRubrica.Tag in CarregarRubrica to avoid
    ''' needless reloads.
    ''' </summary>
    Private RegRubrica As New Parametros.Rubrica
    ''' <summary>
    ''' Stays -1 unless LerFMPArtigo, in the AbrirFMPArtigo or AbrirOTArtigo mode, reads a non-null
    ''' UltAptTrf; any other value makes ValidarDados skip its duplicate-article check.
    ''' </summary>
    Private CodIntPrep As Integer = -1
    ''' <summary>
    ''' Set by the caller before the form is shown: CodFicha is the parent key used in filters and
    ''' inserts, OT supplies the work order code, CodPrep fills UltAptTrf in the Prep modes, and
    ''' CodObjecto filters the article picker.
    ''' </summary>
    Public CodFicha As Integer, CodObjecto As String, OT As New OrdTrab, CodPrep As Integer
    ''' <summary>
    ''' While True, the change handlers never enable Aplicar and LerFMPArtigo leaves OK disabled.
    ''' Navigation sets it from a grey list item in the AbrirFMPArtigo and AbrirOTArtigo modes.
    ''' </summary>
    Public RegBloqueado As Boolean
    ''' <summary>
    ''' Set by LerFMPArtigo when the article's class, family and subfamily are absent from the
    ''' parent form's UtilizadorNormaMateriais list; it blocks edits just as RegBloqueado does.
    ''' </summary>
    Private RegBloqueadoLogin As Boolean = False
    '
    Private Sub RegFMPArtigo_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When FechadoPeloUtilizador returns True, each Incluir mode removes the placeholder row
        ' its Incluir routine inserted, so the table is not left with a key-only row.
        ' IncluirPrepOTArtigoProxima inserts nothing and so has nothing to remove.
        If FechadoPeloUtilizador(Me, e) Then
            If Me.Tag = "IncluirFMPArtigo" Then ApagarFMPArtigo()
            If Me.Tag = "IncluirOTArtigo" Then ApagarOTArtigo()
            If Me.Tag = "IncluirPlanArtigo" Then ApagarPlanArtigo()
            If Me.Tag = "IncluirPrepFMPArtigo" Then ApagarPrepFMPArtigo()
            If Me.Tag = "IncluirPrepOTArtigo" Then ApagarPrepOTArtigo()
        End If
    End Sub
    '
    Private Sub RegFMPArtigo_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        'Propriedades
        MateriaisParam = Propriedades.MateriaisParam
        'Labels
        With Funções
            ' Every caption comes from Funções.LoadString keys; the field captions get a trailing
            ' colon.
            Artigo.Text = .LoadString("F0045")
            LBQtdArtigo.Text = .LoadString("F0117") + ":"
            LBUndArtigo.Text = .LoadString("F0166") + ":"
            LBCustoArtigo.Text = .LoadString("F0200") + ":"
            LBCustoPrevisto.Text = .LoadString("F0821") + ":"
            Rubrica.Text = .LoadString("F0054")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With
        'Auto Codigo Artigo
        If Propriedades.PontosAutoCodArtigo = True Then
            ' These are the caret positions at which CodArtigo_KeyUp appends a dot. Each "+ 1"
            ' leaves room for the dot typed after the previous segment. With segment lengths 2, 3
            ' and 4 the values are 2, 2+1+3 = 6 and 6+1+4 = 11, which gives codes shaped like
            ' "12.345.6789.".
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If
        'Botões de Abertura
        If Me.Tag = "AbrirFMPArtigo" Then
            Me.Text = Funções.LoadString("F0822")
            AbrirFMPArtigo()
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirOTArtigo" Then
            Me.Text = Funções.LoadString("F0822")
            AbrirOTArtigo()
            Aplicar.Enabled = False
        End If
        ' AbrirPlanArtigoOT opens through the same routine as AbrirPlanArtigo, but LerFMPArtigo
        ' reads PrevisaoPlan instead of PrevisaoBiblio for it.
        If Me.Tag = "AbrirPlanArtigo" Or Me.Tag = "AbrirPlanArtigoOT" Then
            Me.Text = Funções.LoadString("F0822")
            AbrirPlanArtigo()
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirPrepFMPArtigo" Then
            Me.Text = Funções.LoadString("F0822")
            AbrirPrepFMPArtigo()
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirPrepOTArtigo" Then
            Me.Text = Funções.LoadString("F0822")
            AbrirPrepOTArtigo()
            Aplicar.Enabled = False
        End If
        ' The title joins two localized strings with " - " to mark the in-memory Proxima mode.
        If Me.Tag = "AbrirPrepOTArtigoProxima" Then
            Me.Text = Funções.LoadString("F0822") + " - " + Funções.LoadString("F3897")
            AbrirPrepOTArtigoProxima()
            Aplicar.Enabled = False
        End If
        'Botões de Inclusão
        If Me.Tag = "IncluirFMPArtigo" Then
            ' An Incluir mode has only one new row, so the navigation buttons and the position
            ' label are hidden. The placeholder row is inserted now, so CodReg exists before
            ' anything is typed. If the insert fails, DialogResult is set to Cancel and the dialog
            ' ends.
            Me.Text = Funções.LoadString("F0823")
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False
            If IncluirFMPArtigo() = False Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
            ' Quantity and forecast use the ToDecimal format, while unit cost always uses three
            ' fixed decimals ("#,##0.000"). The same convention appears in every field reset in
            ' this form.
            QtdArtigo.Text = CDbl(0).ToDecimal
            CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
            CustoPrevisto.Text = CDbl(0).ToDecimal
            ' The rubric defaults to Propriedades.RubArtigos; CarregarRubrica resolves that code
            ' into the displayed text.
            CodRubrica.Tag = Propriedades.RubArtigos : CarregarRubrica()
            ' Alterar is True during Load, so the CodRubrica text set just above runs the shared
            ' TextChanged handler, which enables Aplicar. Disabling Aplicar afterwards removes
            ' that false "unsaved" state.
            Aplicar.Enabled = False
        End If
        If Me.Tag = "IncluirOTArtigo" Then
            Me.Text = Funções.LoadString("F0823")
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False
            If IncluirOTArtigo() = False Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
            QtdArtigo.Text = CDbl(0).ToDecimal
            CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
            CustoPrevisto.Text = CDbl(0).ToDecimal
            CodRubrica.Tag = Propriedades.RubArtigos : CarregarRubrica()
            Aplicar.Enabled = False
        End If
        If Me.Tag = "IncluirPlanArtigo" Then
            Me.Text = Funções.LoadString("F0823")
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False
            If IncluirPlanArtigo() = False Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
            QtdArtigo.Text = CDbl(0).ToDecimal
            CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
            CustoPrevisto.Text = CDbl(0).ToDecimal
            CodRubrica.Tag = Propriedades.RubArtigos : CarregarRubrica()
            Aplicar.Enabled = False
        End If
        If Me.Tag = "IncluirPrepFMPArtigo" Then
            Me.Text = Funções.LoadString("F0823")
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False
            If IncluirPrepFMPArtigo() = False Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
            QtdArtigo.Text = CDbl(0).ToDecimal
            CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
            CustoPrevisto.Text = CDbl(0).ToDecimal
            CodRubrica.Tag = Propriedades.RubArtigos : CarregarRubrica()
            Aplicar.Enabled = False
        End If
        If Me.Tag = "IncluirPrepOTArtigo" Then
            Me.Text = Funções.LoadString("F0823")
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False
            If IncluirPrepOTArtigo() = False Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
            QtdArtigo.Text = CDbl(0).ToDecimal
            CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
            CustoPrevisto.Text = CDbl(0).ToDecimal
            CodRubrica.Tag = Propriedades.RubArtigos : CarregarRubrica()
            Aplicar.Enabled = False
        End If
        If Me.Tag = "IncluirPrepOTArtigoProxima" Then
            Me.Text = Funções.LoadString("F0823") + " - " + Funções.LoadString("F3897")
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False
            ' No placeholder exists in this mode. With Reg at -1, the duplicate scan in
            ' ValidarDados compares the chosen article against every item already in RegPrep.LV2.
            Reg = -1
            QtdArtigo.Text = CDbl(0).ToDecimal
            CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
            CustoPrevisto.Text = CDbl(0).ToDecimal
            CodRubrica.Tag = Propriedades.RubArtigos : CarregarRubrica()
            Aplicar.Enabled = False
        End If
    End Sub
    '
    Private Sub Aplicar_Click(sender As System.Object, e As System.EventArgs) Handles Aplicar.Click
        'Botões Alterar
        If Me.Tag = "AbrirFMPArtigo" Then
            ' Each Abrir mode first checks its access code (PAR002, MAN001 or WIZ304) through
            ' VerificarAcesso, then saves. Aplicar is disabled only when the save succeeds, so a
            ' failed save leaves the changes marked as pending.
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then If GravarFMPArtigo() Then Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirOTArtigo" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarOTArtigo() Then Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirPlanArtigo" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then If GravarPlanArtigo() Then Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirPrepFMPArtigo" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then If GravarPrepFMPArtigo() Then Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirPrepOTArtigo" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarPrepOTArtigo() Then Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirPrepOTArtigoProxima" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarPrepOTArtigoProxima() Then Aplicar.Enabled = False
        End If
        'Botões Incluir
        If Me.Tag = "IncluirFMPArtigo" Then
            ' After a successful save the form chains straight into a new placeholder, so the user
            ' can enter another line. The article and numeric fields are cleared, but the rubric
            ' is kept for the next line.
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If GravarFMPArtigo() Then
                    ' Clearing the fields would otherwise run the TextChanged handlers, which
                    ' would re-enable Aplicar and reset the Tags; Alterar False suppresses them
                    ' until the reset is done.
                    Alterar = False
                    ' CodReg now points at the newly inserted row; if that insert fails, the
                    ' dialog is cancelled.
                    If IncluirFMPArtigo() = False Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    CodArtigo.Tag = "" : CodArtigo.Text = "" : QtdArtigo.Text = CDbl(0).ToDecimal : UndArtigo.Text = "" : CustoArtigo.Text = CDbl(0).ToString("#,##0.000") : CustoPrevisto.Text = CDbl(0).ToDecimal
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
        If Me.Tag = "IncluirOTArtigo" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If GravarOTArtigo() Then
                    Alterar = False
                    If IncluirOTArtigo() = False Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    CodArtigo.Tag = "" : CodArtigo.Text = "" : QtdArtigo.Text = CDbl(0).ToDecimal : UndArtigo.Text = "" : CustoArtigo.Text = CDbl(0).ToString("#,##0.000") : CustoPrevisto.Text = CDbl(0).ToDecimal
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
        If Me.Tag = "IncluirPlanArtigo" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                If GravarPlanArtigo() Then
                    Alterar = False
                    If IncluirPlanArtigo() = False Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    CodArtigo.Tag = "" : CodArtigo.Text = "" : QtdArtigo.Text = CDbl(0).ToDecimal : UndArtigo.Text = "" : CustoArtigo.Text = CDbl(0).ToString("#,##0.000") : CustoPrevisto.Text = CDbl(0).ToDecimal
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
        If Me.Tag = "IncluirPrepFMPArtigo" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If GravarPrepFMPArtigo() Then
                    Alterar = False
                    If IncluirPrepFMPArtigo() = False Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    CodArtigo.Tag = "" : CodArtigo.Text = "" : QtdArtigo.Text = CDbl(0).ToDecimal : UndArtigo.Text = "" : CustoArtigo.Text = CDbl(0).ToString("#,##0.000") : CustoPrevisto.Text = CDbl(0).ToDecimal
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
        If Me.Tag = "IncluirPrepOTArtigo" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If GravarPrepOTArtigo() Then
                    Alterar = False
                    If IncluirPrepOTArtigo() = False Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    CodArtigo.Tag = "" : CodArtigo.Text = "" : QtdArtigo.Text = CDbl(0).ToDecimal : UndArtigo.Text = "" : CustoArtigo.Text = CDbl(0).ToString("#,##0.000") : CustoPrevisto.Text = CDbl(0).ToDecimal
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
        If Me.Tag = "IncluirPrepOTArtigoProxima" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                ' Here a "save" appends a note and a list item through IncluirPrepOTArtigoProxima.
                ' There is no placeholder to replace, so only the fields are cleared.
                If IncluirPrepOTArtigoProxima() Then
                    Alterar = False
                    CodArtigo.Tag = "" : CodArtigo.Text = "" : QtdArtigo.Text = CDbl(0).ToDecimal : UndArtigo.Text = "" : CustoArtigo.Text = CDbl(0).ToString("#,##0.000") : CustoPrevisto.Text = CDbl(0).ToDecimal
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
    End Sub
    '
    Private Sub Artigo_Click(sender As System.Object, e As System.EventArgs) Handles Artigo.Click
        ' Focus returns to the code box after the picker closes, so its LostFocus handler runs
        ' again when the user leaves it.
        SeleccionarArtigo()
        CodArtigo.Focus()
    End Sub
    '
    Private Sub Cancelar_Click(sender As System.Object, e As System.EventArgs) Handles Cancelar.Click
        'Botões Alterar
        If Me.Tag = "AbrirFMPArtigo" Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ' Abrir modes just close the dialog; anything already saved with Aplicar stays saved.
        If Me.Tag = "AbrirOTArtigo" Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
        If Me.Tag = "AbrirPlanArtigo" Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
        If Me.Tag = "AbrirPrepFMPArtigo" Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
        If Me.Tag = "AbrirPrepOTArtigo" Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
        If Me.Tag = "AbrirPrepOTArtigoProxima" Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
        'Botões Incluir
        If Me.Tag = "IncluirFMPArtigo" Then If ApagarFMPArtigo() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ' In the Incluir modes the dialog closes only if the placeholder row is deleted; if
        ' BDDelete fails, the form stays open.
        If Me.Tag = "IncluirOTArtigo" Then If ApagarOTArtigo() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
        If Me.Tag = "IncluirPlanArtigo" Then If ApagarPlanArtigo() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
        If Me.Tag = "IncluirPrepFMPArtigo" Then If ApagarPrepFMPArtigo() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
        If Me.Tag = "IncluirPrepOTArtigo" Then If ApagarPrepOTArtigo() Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ' The Proxima insert mode has no stored row, so cancelling simply closes the dialog.
        If Me.Tag = "IncluirPrepOTArtigoProxima" Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    '
#Region "Controlos TextBox"
    ''' <summary>
    ''' Both code boxes select their whole text on focus, so typing replaces the displayed code and
    ''' description.
    ''' </summary>
    Private Sub CodArtigo_GotFocus(sender As Object, e As System.EventArgs) Handles CodArtigo.GotFocus, CodRubrica.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub
    '
    Private Sub CodArtigo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown
        ' F4 opens the same article picker as the Artigo button.
        If e.KeyCode = Keys.F4 Then
            SeleccionarArtigo()
        End If
    End Sub
    '
    Private Sub CodArtigo_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodArtigo.KeyPress
        ' Typing a dot clears the resolved code, so the LostFocus handler takes the typed text as
        ' the new code instead of keeping the old one.
        If e.KeyChar = "." Then CodArtigo.Tag = ""
    End Sub
    '
    Private Sub CodArtigo_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyUp
        ' A dot is added only when the caret is at the end of the text and exactly at a segment
        ' boundary. Backspace and the arrow keys are excluded, so deleting a dot or moving across
        ' one does not insert another. With NClasse = 2, typing the second character leaves the
        ' caret at 2 and the text becomes "12.".
        If (Propriedades.PontosAutoCodArtigo) AndAlso (e.KeyCode <> Keys.Back) And (e.KeyCode <> Keys.Left) And (e.KeyCode <> Keys.Right) Then
            If (CodArtigo.SelectionStart = NClasse) And (CodArtigo.Text.Length = CodArtigo.SelectionStart) Then
                CodArtigo.Text = CodArtigo.Text + "."
                CodArtigo.SelectionStart = CodArtigo.Text.Length
            ElseIf (CodArtigo.SelectionStart = NFamilia) And (CodArtigo.Text.Length = CodArtigo.SelectionStart) Then
                CodArtigo.Text = CodArtigo.Text + "."
                CodArtigo.SelectionStart = CodArtigo.Text.Length
            ElseIf (CodArtigo.SelectionStart = NSubFamilia) And (CodArtigo.Text.Length = CodArtigo.SelectionStart) Then
                CodArtigo.Text = CodArtigo.Text + "."
                CodArtigo.SelectionStart = CodArtigo.Text.Length
            End If
        End If
    End Sub
    '
    Private Sub CodArtigo_LostFocus(sender As Object, e As System.EventArgs) Handles CodArtigo.LostFocus
        ' Tag holds the resolved code and Text holds its display. An empty box clears the code.
        ' Text that still starts with the existing Tag is treated as the unchanged display, so Tag
        ' is kept. Any other text becomes the new code, which CarregarArtigo then resolves.
        If CodArtigo.Text = "" Then
            CodArtigo.Tag = ""
        ElseIf CodArtigo.Tag <> "" Then
            If CodArtigo.Text.StartsWith(CodArtigo.Tag) = False Then CodArtigo.Tag = CodArtigo.Text
        Else
            CodArtigo.Tag = CodArtigo.Text
        End If
        CarregarArtigo()
    End Sub
    '
    Private Sub CodArtigo_TextChanged(sender As Object, e As System.EventArgs) Handles CodArtigo.TextChanged, CodRubrica.TextChanged
        ' This handler is shared by CodArtigo and CodRubrica. It marks pending changes unless the
        ' row is locked. It also clears the Tag once the text no longer starts with it, so that
        ' LostFocus resolves the typed text rather than the previous code.
        If Alterar Then
            If RegBloqueado = False And RegBloqueadoLogin = False Then Aplicar.Enabled = True
            With CType(sender, TextBox)
                ' Tag starts as Nothing before any code is loaded, hence the guard before
                ' StartsWith.
                If .Tag IsNot Nothing Then If .Text.StartsWith(.Tag) = False Then .Tag = ""
            End With
        End If
    End Sub
    '
    Private Sub CodRubrica_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        ' F4 opens the rubric picker, just as the Rubrica button does.
        If e.KeyCode = Keys.F4 Then
            SeleccionarRubrica()
        End If
    End Sub
    '
    Private Sub CodRubrica_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        ' As with the article code, a typed dot discards the resolved rubric code so that the
        ' typed text is used.
        If e.KeyChar = "." Then CodRubrica.Tag = ""
    End Sub
    '
    Private Sub CodRubrica_LostFocus(sender As Object, e As System.EventArgs) Handles CodRubrica.LostFocus
        ' This handler applies the same Tag rules as the article box, then resolves the rubric
        ' through CarregarRubrica.
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        ElseIf CodRubrica.Tag <> "" Then
            If CodRubrica.Text.StartsWith(CodRubrica.Tag) = False Then CodRubrica.Tag = CodRubrica.Text
        Else
            CodRubrica.Tag = CodRubrica.Text
        End If
        CarregarRubrica()
    End Sub
    '
    Private Sub UndArtigo_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles UndArtigo.Paint
        ' The control is handled as Object, so width and height are late-bound. The rectangle is
        ' one pixel smaller than the control so its right and bottom edges stay visible.
        Dim ctl As Object = sender
        Dim g As Graphics = e.Graphics
        Dim Rect As New Rectangle(0, 0, ctl.width - 1, ctl.height - 1)
        g.DrawRectangle(Pens.CadetBlue, Rect)
    End Sub
#End Region
    '
#Region "Controlos CustoNumericTextBox"
    ''' <summary>
    ''' Quantity and both cost boxes select all their text on focus, so a new number replaces the
    ''' old one.
    ''' </summary>
    Private Sub CustoArtigo_GotFocus(sender As Object, e As System.EventArgs) Handles CustoArtigo.GotFocus, CustoPrevisto.GotFocus, QtdArtigo.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub
    '
    Private Sub CustoArtigo_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CustoArtigo.KeyPress, CustoPrevisto.KeyPress, QtdArtigo.KeyPress
        ' Each typed character is replaced by whatever Funções.ValidarNumero returns for it.
        e.KeyChar = Funções.ValidarNumero(CStr(e.KeyChar))
    End Sub
    '
    Private Sub CustoArtigo_LostFocus(sender As Object, e As System.EventArgs) Handles CustoArtigo.LostFocus
        ' An empty unit cost becomes 0.000, and a numeric one is reformatted to three decimals.
        ' Non-numeric text is left unchanged, so ValidarDados can report it.
        If CustoArtigo.Text = "" Then
            CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
        ElseIf IsNumeric(CustoArtigo.Text) Then
            CustoArtigo.Text = CDbl(CustoArtigo.Text).ToString("#,##0.000")
        End If
    End Sub
    '
    Private Sub CustoArtigo_TextChanged(sender As Object, e As System.EventArgs) Handles CustoArtigo.TextChanged
        ' The Focused check limits recalculation to user typing. When CustoPrevisto_TextChanged
        ' writes this box, this box is not focused, so no loop back into CalcularCustoPrevisto
        ' occurs.
        If Alterar And CustoArtigo.Focused Then
            If RegBloqueado = False And RegBloqueadoLogin = False Then Aplicar.Enabled = True
            CalcularCustoPrevisto()
        End If
    End Sub
    '
    Private Sub CustoPrevisto_LostFocus(sender As Object, e As System.EventArgs) Handles CustoPrevisto.LostFocus, QtdArtigo.LostFocus
        ' This handler is shared by CustoPrevisto and QtdArtigo. Empty text becomes zero and
        ' numeric text is reformatted with ToDecimal.
        With CType(sender, TextBox)
            If .Text = "" Then
                .Text = CDbl(0).ToDecimal
            ElseIf IsNumeric(.Text) Then
                .Text = CDbl(.Text).ToDecimal
            End If
        End With
    End Sub
    '
    Private Sub CustoPrevisto_TextChanged(sender As Object, e As System.EventArgs) Handles CustoPrevisto.TextChanged
        ' Typing a total forecast derives the unit cost as total divided by quantity; for example,
        ' 150 / 4 gives "37.500". A zero or non-numeric quantity, or a non-numeric total, sets the
        ' unit cost to 0.000 rather than dividing.
        If Alterar And CustoPrevisto.Focused Then
            If RegBloqueado = False And RegBloqueadoLogin = False Then Aplicar.Enabled = True
            If IsNumeric(CustoPrevisto.Text) And IsNumeric(QtdArtigo.Text) Then
                ' Both texts have already passed IsNumeric, so the implicit string-to-number
                ' comparison with 0 cannot fail here.
                If QtdArtigo.Text <> 0 Then
                    CustoArtigo.Text = (CDbl(CustoPrevisto.Text) / CDbl(QtdArtigo.Text)).ToString("#,##0.000")
                Else
                    CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
                End If
            Else
                CustoArtigo.Text = CDbl(0).ToString("#,##0.000")
            End If
        End If
    End Sub
    '
    Private Sub QtdArtigo_TextChanged(sender As Object, e As System.EventArgs) Handles QtdArtigo.TextChanged
        ' A typed quantity recomputes the forecast from the current unit cost; for example, 37.5 ×
        ' 4 gives 150.
        If Alterar And QtdArtigo.Focused Then
            If RegBloqueado = False And RegBloqueadoLogin = False Then Aplicar.Enabled = True
            CalcularCustoPrevisto()
        End If
    End Sub
#End Region
    '
    Private Sub MoveFirst_Click(sender As Object, e As System.EventArgs) Handles MoveFirst.Click
        ' MoveFirst, MoveLast, MoveNext and MovePrevious share one pattern. A move to the current
        ' position beeps. Pending changes, meaning an enabled Aplicar, raise a prompt. Cancel
        ' stays on the row, No discards the changes, and Yes saves through the mode's Gravar
        ' routine and moves only if that save succeeds.
        Dim Ok As Boolean = True
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                ' Prompt F0091 asks whether to keep the pending changes before the form leaves the
                ' row.
                Dim Resposta As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Ok = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Ok = True
                    Aplicar.Enabled = False
                ElseIf Resposta = MsgBoxResult.Yes Then
                    Ok = False
                    'Botões Alterar
                    If Me.Tag = "AbrirFMPArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then If GravarFMPArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirOTArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarOTArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPlanArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then If GravarPlanArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPrepFMPArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then If GravarPrepFMPArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPrepOTArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarPrepOTArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPrepOTArtigoProxima" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarPrepOTArtigoProxima() Then Ok = True : Aplicar.Enabled = False
                    End If
                End If
            End If
            If Ok Then
                ' After a move, the matching parent list item is selected and scrolled into view,
                ' and its Tag becomes CodReg for the reload.
                Reg = 0
                If Me.Tag = "AbrirFMPArtigo" Then
                    With RegFMP.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        ' RegBloqueado is set before LerFMPArtigo, because LerFMPArtigo uses it to
                        ' decide OK.Enabled.
                        CodReg = .Tag : RegBloqueado = (.ForeColor = Color.Gray)
                        LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirOTArtigo" Then
                    With RegOT.LV3.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                        ' In this mode the lock is decided after the reload. A grey item or an OT
                        ' state of "HI" locks the row, and this branch then sets OK.Enabled
                        ' itself.
                        If (.ForeColor = Color.Gray) Or (OT.EstadoOT = "HI") Then
                            RegBloqueado = True : Me.OK.Enabled = False
                        Else
                            RegBloqueado = False : Me.OK.Enabled = True
                        End If
                    End With
                End If
                If Me.Tag = "AbrirPlanArtigo" Then
                    With RegPlanManut.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirPrepFMPArtigo" Then
                    With RegPrep.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirPrepOTArtigo" Then
                    With RegPrep.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirPrepOTArtigoProxima" Then
                    With RegPrep.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        ' Proxima rows have no database key; LerPrepArtigoProxima finds the note
                        ' whose article code matches the item's text.
                        LerPrepArtigoProxima()
                    End With
                End If
                ' The label is one-based, so index 0 of 5 items shows "1 / 5".
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub
    '
    Private Sub MoveLast_Click(sender As Object, e As System.EventArgs) Handles MoveLast.Click
        Dim Ok As Boolean = True
        ' The last index is TotalReg - 1; being there already just beeps.
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Dim Resposta As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Ok = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Ok = True
                    Aplicar.Enabled = False
                ElseIf Resposta = MsgBoxResult.Yes Then
                    Ok = False
                    'Botões Alterar
                    If Me.Tag = "AbrirFMPArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then If GravarFMPArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirOTArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarOTArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPlanArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then If GravarPlanArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPrepFMPArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then If GravarPrepFMPArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPrepOTArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarPrepOTArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPrepOTArtigoProxima" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarPrepOTArtigoProxima() Then Ok = True : Aplicar.Enabled = False
                    End If
                End If
            End If
            If Ok Then
                ' TotalReg is the count captured when the form opened, so the last index refers to
                ' that count.
                Reg = TotalReg - 1
                If Me.Tag = "AbrirFMPArtigo" Then
                    With RegFMP.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : RegBloqueado = (.ForeColor = Color.Gray)
                        LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirOTArtigo" Then
                    With RegOT.LV3.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                        If (.ForeColor = Color.Gray) Or (OT.EstadoOT = "HI") Then
                            RegBloqueado = True : Me.OK.Enabled = False
                        Else
                            RegBloqueado = False : Me.OK.Enabled = True
                        End If
                    End With
                End If
                If Me.Tag = "AbrirPlanArtigo" Then
                    With RegPlanManut.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirPrepFMPArtigo" Then
                    With RegPrep.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirPrepOTArtigo" Then
                    With RegPrep.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirPrepOTArtigoProxima" Then
                    With RegPrep.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        LerPrepArtigoProxima()
                    End With
                End If
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub
    '
    Private Sub MoveNext_Click(sender As Object, e As System.EventArgs) Handles MoveNext.Click
        Dim Ok As Boolean = True
        ' The guard keeps Reg + 1 inside the list; from index 3 of 5 the move reaches index 4 and
        ' the label shows "5 / 5".
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Dim Resposta As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Ok = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Ok = True
                    Aplicar.Enabled = False
                ElseIf Resposta = MsgBoxResult.Yes Then
                    Ok = False
                    'Botões Alterar
                    If Me.Tag = "AbrirFMPArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then If GravarFMPArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirOTArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarOTArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPlanArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then If GravarPlanArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPrepFMPArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then If GravarPrepFMPArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPrepOTArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarPrepOTArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPrepOTArtigoProxima" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarPrepOTArtigoProxima() Then Ok = True : Aplicar.Enabled = False
                    End If
                End If
            End If
            If Ok Then
                Reg += 1
                If Me.Tag = "AbrirFMPArtigo" Then
                    With RegFMP.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : RegBloqueado = (.ForeColor = Color.Gray)
                        LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirOTArtigo" Then
                    With RegOT.LV3.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                        If (.ForeColor = Color.Gray) Or (OT.EstadoOT = "HI") Then
                            RegBloqueado = True : Me.OK.Enabled = False
                        Else
                            RegBloqueado = False : Me.OK.Enabled = True
                        End If
                    End With
                End If
                If Me.Tag = "AbrirPlanArtigo" Then
                    With RegPlanManut.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirPrepFMPArtigo" Then
                    With RegPrep.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirPrepOTArtigo" Then
                    With RegPrep.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirPrepOTArtigoProxima" Then
                    With RegPrep.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        LerPrepArtigoProxima()
                    End With
                End If
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub
    '
    Private Sub MovePrevious_Click(sender As Object, e As System.EventArgs) Handles MovePrevious.Click
        Dim Ok As Boolean = True
        ' The guard keeps Reg - 1 from going below zero.
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Dim Resposta As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Ok = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Ok = True
                    Aplicar.Enabled = False
                ElseIf Resposta = MsgBoxResult.Yes Then
                    Ok = False
                    'Botões Alterar
                    If Me.Tag = "AbrirFMPArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then If GravarFMPArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirOTArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarOTArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPlanArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then If GravarPlanArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPrepFMPArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then If GravarPrepFMPArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPrepOTArtigo" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarPrepOTArtigo() Then Ok = True : Aplicar.Enabled = False
                    End If
                    If Me.Tag = "AbrirPrepOTArtigoProxima" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarPrepOTArtigoProxima() Then Ok = True : Aplicar.Enabled = False
                    End If
                End If
            End If
            If Ok Then
                Reg -= 1
                If Me.Tag = "AbrirFMPArtigo" Then
                    With RegFMP.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : RegBloqueado = (.ForeColor = Color.Gray)
                        LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirOTArtigo" Then
                    With RegOT.LV3.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                        If (.ForeColor = Color.Gray) Or (OT.EstadoOT = "HI") Then
                            RegBloqueado = True : Me.OK.Enabled = False
                        Else
                            RegBloqueado = False : Me.OK.Enabled = True
                        End If
                    End With
                End If
                If Me.Tag = "AbrirPlanArtigo" Then
                    With RegPlanManut.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirPrepFMPArtigo" Then
                    With RegPrep.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirPrepOTArtigo" Then
                    With RegPrep.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        CodReg = .Tag : LerFMPArtigo()
                    End With
                End If
                If Me.Tag = "AbrirPrepOTArtigoProxima" Then
                    With RegPrep.LV2.Items(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        LerPrepArtigoProxima()
                    End With
                End If
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub
    '
    Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles OK.Click
        ' Moving focus to OK first runs the LostFocus handler of the field being edited. That
        ' resolves the typed code and formats the numbers before validation and saving.
        OK.Focus()
        'Botões Alterar
        If Me.Tag = "AbrirFMPArtigo" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                ' An Abrir mode saves only when there are pending changes. Otherwise it closes
                ' with OK straight away.
                If Aplicar.Enabled = True Then
                    If GravarFMPArtigo() Then Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        If Me.Tag = "AbrirOTArtigo" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If Aplicar.Enabled = True Then
                    If GravarOTArtigo() Then Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        If Me.Tag = "AbrirPlanArtigo" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                If Aplicar.Enabled = True Then
                    If GravarPlanArtigo() Then Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        If Me.Tag = "AbrirPrepFMPArtigo" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If Aplicar.Enabled = True Then
                    If GravarPrepFMPArtigo() Then Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        If Me.Tag = "AbrirPrepOTArtigo" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If Aplicar.Enabled = True Then
                    If GravarPrepOTArtigo() Then Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        If Me.Tag = "AbrirPrepOTArtigoProxima" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If Aplicar.Enabled = True Then
                    If GravarPrepOTArtigoProxima() Then Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        'Botões Incluir
        If Me.Tag = "IncluirFMPArtigo" Then If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then If GravarFMPArtigo() Then Me.DialogResult = Windows.Forms.DialogResult.OK
        ' An Incluir mode always saves, because the placeholder row still holds only its keys.
        If Me.Tag = "IncluirOTArtigo" Then If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarOTArtigo() Then Me.DialogResult = Windows.Forms.DialogResult.OK
        If Me.Tag = "IncluirPlanArtigo" Then If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then If GravarPlanArtigo() Then Me.DialogResult = Windows.Forms.DialogResult.OK
        If Me.Tag = "IncluirPrepFMPArtigo" Then If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then If GravarPrepFMPArtigo() Then Me.DialogResult = Windows.Forms.DialogResult.OK
        If Me.Tag = "IncluirPrepOTArtigo" Then If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If GravarPrepOTArtigo() Then Me.DialogResult = Windows.Forms.DialogResult.OK
        ' The Proxima insert mode adds its note and list item through IncluirPrepOTArtigoProxima
        ' rather than a Gravar routine.
        If Me.Tag = "IncluirPrepOTArtigoProxima" Then If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then If IncluirPrepOTArtigoProxima() Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    '
    Private Sub Rubrica_Click(sender As Object, e As System.EventArgs) Handles Rubrica.Click
        ' Focus returns to the rubric box after the picker closes.
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub
    '
#Region "Rotinas"
    ''' <summary>
    ''' The Abrir routines need an item selected in the parent list view, because SelectedItems(0)
    ''' is read directly. Each records the item's index and the list count for navigation, takes the
    ''' item's Tag as CodReg, and loads the row.
    ''' </summary>
    Public Sub AbrirFMPArtigo()
        With RegFMP.LV2
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            CodReg = .SelectedItems(0).Tag
            LerFMPArtigo()
        End With
    End Sub
    '
    Public Sub AbrirOTArtigo()
        ' The OT mode reads from RegOT.LV3 rather than an LV2 list.
        With RegOT.LV3
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            CodReg = .SelectedItems(0).Tag
            LerFMPArtigo()
        End With
    End Sub
    '
    Public Sub AbrirPlanArtigo()
        ' The Plan routine also serves the AbrirPlanArtigoOT mode.
        With RegPlanManut.LV2
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            CodReg = .SelectedItems(0).Tag
            LerFMPArtigo()
        End With
    End Sub
    '
    Public Sub AbrirPrepFMPArtigo()
        ' Both Prep modes share RegPrep.LV2; only the query that LerFMPArtigo builds differs
        ' between them.
        With RegPrep.LV2
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            CodReg = .SelectedItems(0).Tag
            LerFMPArtigo()
        End With
    End Sub
    '
    Public Sub AbrirPrepOTArtigo()
        ' The Prep OT mode differs from the Prep FMP mode only in the PrevisaoPlan query and
        ' filters used by LerFMPArtigo and the Gravar and Apagar routines.
        With RegPrep.LV2
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            CodReg = .SelectedItems(0).Tag
            LerFMPArtigo()
        End With
    End Sub
    '
    Public Sub AbrirPrepOTArtigoProxima()
        ' No CodReg is taken here; the row is found through the in-memory notes instead.
        With RegPrep.LV2
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            LerPrepArtigoProxima()
        End With
    End Sub
    '
    Public Function ApagarFMPArtigo() As Boolean
        ' The Apagar routines delete the placeholder by CodReg together with the parent key used
        ' when it was inserted, and return the result of BDDelete.
        If Funções.BDDelete("DELETE FROM PrevisaoFicha WHERE UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha) Then Return True Else Return False
    End Function
    '
    Public Function ApagarOTArtigo() As Boolean
        ' The PrevisaoPlan placeholder is inserted with only UltAptPrv, so it is deleted by that
        ' key alone.
        If Funções.BDDelete("DELETE FROM PrevisaoPlan WHERE UltAptPrv = " & CodReg) Then Return True Else Return False
    End Function
    '
    Public Function ApagarPlanArtigo() As Boolean
        If Funções.BDDelete("DELETE FROM PrevisaoBiblio WHERE UltAptPrv = " & CodReg & " AND UltPlnMan = " & CodFicha) Then Return True Else Return False
    End Function
    '
    Public Function ApagarPrepFMPArtigo() As Boolean
        ' The Prep FMP placeholder also carries UltAptTrf = CodPrep, so the delete filters on it
        ' as well.
        If Funções.BDDelete("DELETE FROM PrevisaoFicha WHERE UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha & " AND UltAptTrf = " & CodPrep & " ") Then Return True Else Return False
    End Function
    '
    Public Function ApagarPrepOTArtigo() As Boolean
        ' The Prep OT delete also matches the work order code, which is passed through FixString
        ' before being placed inside quotes.
        If Funções.BDDelete("DELETE FROM PrevisaoPlan WHERE UltAptPrv = " & CodReg & " AND UltAptTrf = " & CodPrep & " AND CodOrdClb = '" & Funções.FixString(OT.CodOT) & "'") Then Return True Else Return False
    End Function
    '
    Public Sub CalcularCustoPrevisto()
        ' The forecast is unit cost times quantity, for example 12.5 × 3 = 37.5. It becomes 0
        ' whenever either text is not numeric.
        CustoPrevisto.Text = If(IsNumeric(CustoArtigo.Text) And IsNumeric(QtdArtigo.Text), CDbl(CustoArtigo.Text) * CDbl(QtdArtigo.Text), CDbl(0)).ToDecimal
    End Sub
    '
    Public Sub CarregarArtigo()
        ' CarregarArtigo resolves CodArtigo.Tag into RegArtigo, reloading only when the code
        ' changed. It passes the logged-in user only while Alterar is True; programmatic fills
        ' pass an empty Funcionario.
        Dim CarregarDados As Boolean = False
        With RegArtigo
            If (String.IsNullOrEmpty(.CodArtigo)) OrElse (.CodArtigo <> CodArtigo.Tag) Then
                .CodArtigo = CodArtigo.Tag
                Funções.CarregarArtigo(RegArtigo, If(Alterar, Principal.Utilizador, New Parametros.Funcionario))
                CarregarDados = True
            End If
            ' Inactive articles are shown in grey; ValidarDados rejects them only when adding a
            ' new line.
            CodArtigo.ForeColor = If(.Inactivo = True, Color.Gray, Color.FromKnownColor(KnownColor.WindowText))
            ' Tag, Text and unit are rewritten from RegArtigo, so the box shows the uppercase text
            ' of whatever code was loaded.
            CodArtigo.Tag = .CodArtigo : CodArtigo.Text = .Texto.ToUpper : UndArtigo.Text = .UndArtigo
            ' The cost is overwritten only on a fresh load. Leaving the box without changing the
            ' code therefore keeps a cost the user edited. LerFMPArtigo writes the stored cost
            ' after calling this routine.
            If CarregarDados Then
                CustoArtigo.Text = .CstArtigo.ToString("#,##0.000")
                CalcularCustoPrevisto()
            End If
        End With
    End Sub
    '
    Public Sub CarregarRubrica()
        ' The rubric is reloaded through Parametros.CarregarRubrica only when its code changed;
        ' the box then shows the uppercase text.
        With RegRubrica
            If (String.IsNullOrEmpty(.CodRubrica)) OrElse (.CodRubrica <> CodRubrica.Tag) Then
                .CodRubrica = CodRubrica.Tag
                Parametros.CarregarRubrica(RegRubrica, True)
            End If
            CodRubrica.Tag = .CodRubrica : CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub
    '
    Public Function GravarFMPArtigo() As Boolean
        ' The Gravar routines validate first, then write the field values as texts with declared
        ' DbTypes through BDActualizar. On success they update or add the parent list item and set
        ' the parent's RegAlterado. CodTipReg is always "M".
        If ValidarDados() = False Then Return False
        Dim Param(6) As Functions.Param
        Param(0).Campo = "UltAptFic" : Param(0).Tipo = DbType.String : Param(0).Valor = CodFicha
        Param(1).Campo = "CodTipReg" : Param(1).Tipo = DbType.String : Param(1).Valor = "M"
        Param(2).Campo = "CodArtigo" : Param(2).Tipo = DbType.String : Param(2).Valor = CodArtigo.Tag
        Param(3).Campo = "QtdArtigo" : Param(3).Tipo = DbType.Double : Param(3).Valor = QtdArtigo.Text
        Param(4).Campo = "CstArtigo" : Param(4).Tipo = DbType.Double : Param(4).Valor = CustoArtigo.Text
        Param(5).Campo = "ValAptPrv" : Param(5).Tipo = DbType.Double : Param(5).Valor = CustoPrevisto.Text
        Param(6).Campo = "CodConta_" : Param(6).Tipo = DbType.String : Param(6).Valor = CodRubrica.Tag
        '
        If Funções.BDActualizar("PrevisaoFicha", Param, "UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha) Then
            ' In the Abrir mode the current item at index Reg is refreshed in place. In this list
            ' the item's Text is empty and the columns start at SubItems(1).
            If Me.Tag = "AbrirFMPArtigo" Then
                With RegFMP.LV2.Items(Reg)
                    .SubItems(1).Text = CodArtigo.Tag
                    .SubItems(2).Text = RegArtigo.DscArtigo
                    .SubItems(3).Text = CDbl(QtdArtigo.Text).ToDecimal
                    .SubItems(4).Text = UndArtigo.Text
                    .SubItems(5).Text = CDbl(CustoPrevisto.Text).ToDecimal
                    .SubItems(6).Text = CodRubrica.Tag
                    .Selected = True : .Focused = True : .EnsureVisible()
                End With
            End If
            ' In the Incluir mode a new item is appended, with Tag set to CodReg so that later
            ' opens and navigation can find the row. Items.Add returns the item that was added.
            If Me.Tag = "IncluirFMPArtigo" Then
                Dim TmpReg As New ListViewItem With {.Tag = CodReg, .Text = ""}
                With TmpReg
                    .SubItems.Add(CodArtigo.Tag) : .SubItems.Add(RegArtigo.DscArtigo) : .SubItems.Add(CDbl(QtdArtigo.Text).ToDecimal)
                    .SubItems.Add(UndArtigo.Text) : .SubItems.Add(CDbl(CustoPrevisto.Text).ToDecimal) : .SubItems.Add(CodRubrica.Tag)
                End With
                TmpReg = RegFMP.LV2.Items.Add(TmpReg)
                If TmpReg IsNot Nothing Then
                    TmpReg.Selected = True : TmpReg.Focused = True : TmpReg.EnsureVisible()
                End If
            End If
            '
            RegFMP.RegAlterado = True
            ' Reached only when BDActualizar succeeds; any database failure falls through to
            ' False.
            Return True
        End If
        '
        Return False
    End Function
    '
    Public Function GravarOTArtigo() As Boolean
        ' This update also writes CodOrdClb. The IncluirOTArtigo placeholder holds only UltAptPrv,
        ' so the row is tied to the work order only when it is saved here.
        If ValidarDados() = False Then Return False
        Dim Param(6) As Functions.Param
        Param(0).Campo = "CodOrdClb" : Param(0).Tipo = DbType.String : Param(0).Valor = OT.CodOT
        Param(1).Campo = "CodTipReg" : Param(1).Tipo = DbType.String : Param(1).Valor = "M"
        Param(2).Campo = "CodArtigo" : Param(2).Tipo = DbType.String : Param(2).Valor = CodArtigo.Tag
        Param(3).Campo = "QtdArtigo" : Param(3).Tipo = DbType.Double : Param(3).Valor = QtdArtigo.Text
        Param(4).Campo = "CstArtigo" : Param(4).Tipo = DbType.Double : Param(4).Valor = CustoArtigo.Text
        Param(5).Campo = "ValAptPrv" : Param(5).Tipo = DbType.Double : Param(5).Valor = CustoPrevisto.Text
        Param(6).Campo = "CodConta_" : Param(6).Tipo = DbType.String : Param(6).Valor = CodRubrica.Tag
        '
        If Funções.BDActualizar("PrevisaoPlan", Param, "UltAptPrv = " & CodReg) Then
            If Me.Tag = "AbrirOTArtigo" Then
                With RegOT.LV3.Items(Reg)
                    .SubItems(1).Text = CodArtigo.Tag
                    .SubItems(2).Text = RegArtigo.DscArtigo
                    .SubItems(3).Text = CDbl(QtdArtigo.Text).ToDecimal
                    .SubItems(4).Text = UndArtigo.Text
                    .SubItems(5).Text = CDbl(CustoPrevisto.Text).ToDecimal
                    .SubItems(6).Text = CodRubrica.Tag
                    .Selected = True : .Focused = True : .EnsureVisible()
                End With
            End If
            If Me.Tag = "IncluirOTArtigo" Then
                Dim TmpReg As New ListViewItem With {.Tag = CodReg, .Text = ""}
                With TmpReg
                    .SubItems.Add(CodArtigo.Tag) : .SubItems.Add(RegArtigo.DscArtigo) : .SubItems.Add(CDbl(QtdArtigo.Text).ToDecimal)
                    .SubItems.Add(UndArtigo.Text) : .SubItems.Add(CDbl(CustoPrevisto.Text).ToDecimal) : .SubItems.Add(CodRubrica.Tag)
                End With
                TmpReg = RegOT.LV3.Items.Add(TmpReg)
                If TmpReg IsNot Nothing Then
                    TmpReg.Selected = True : TmpReg.Focused = True : TmpReg.EnsureVisible()
                End If
            End If
            '
            RegOT.RegAlterado = True
            Return True
        End If
        '
        Return False
    End Function
    '
    Public Function GravarPlanArtigo() As Boolean
        ' Plan rows go to PrevisaoBiblio, keyed by UltPlnMan = CodFicha. In RegPlanManut.LV2 the
        ' article code is the item's Text and the other columns start at SubItems(1), one column
        ' earlier than in the FMP and OT lists.
        If ValidarDados() = False Then Return False
        Dim Param(6) As Functions.Param
        Param(0).Campo = "UltPlnMan" : Param(0).Tipo = DbType.String : Param(0).Valor = CodFicha
        Param(1).Campo = "CodTipReg" : Param(1).Tipo = DbType.String : Param(1).Valor = "M"
        Param(2).Campo = "CodArtigo" : Param(2).Tipo = DbType.String : Param(2).Valor = CodArtigo.Tag
        Param(3).Campo = "QtdArtigo" : Param(3).Tipo = DbType.Double : Param(3).Valor = QtdArtigo.Text
        Param(4).Campo = "CstArtigo" : Param(4).Tipo = DbType.Double : Param(4).Valor = CustoArtigo.Text
        Param(5).Campo = "ValAptPrv" : Param(5).Tipo = DbType.Double : Param(5).Valor = CustoPrevisto.Text
        Param(6).Campo = "CodConta_" : Param(6).Tipo = DbType.String : Param(6).Valor = CodRubrica.Tag
        '
        If Funções.BDActualizar("PrevisaoBiblio", Param, "UltAptPrv = " & CodReg & " AND UltPlnMan = " & CodFicha) Then
            If Me.Tag = "AbrirPlanArtigo" Then
                With RegPlanManut.LV2.Items(Reg)
                    .Text = CodArtigo.Tag
                    .SubItems(1).Text = RegArtigo.DscArtigo
                    .SubItems(2).Text = CDbl(QtdArtigo.Text).ToDecimal
                    .SubItems(3).Text = UndArtigo.Text
                    .SubItems(4).Text = CDbl(CustoPrevisto.Text).ToDecimal
                    .SubItems(5).Text = CodRubrica.Tag
                    .Selected = True : .Focused = True : .EnsureVisible()
                End With
            End If
            If Me.Tag = "IncluirPlanArtigo" Then
                Dim TmpReg As New ListViewItem With {.Tag = CodReg, .Text = CodArtigo.Tag}
                With TmpReg
                    .SubItems.Add(RegArtigo.DscArtigo) : .SubItems.Add(CDbl(QtdArtigo.Text).ToDecimal) : .SubItems.Add(UndArtigo.Text)
                    .SubItems.Add(CDbl(CustoPrevisto.Text).ToDecimal) : .SubItems.Add(CodRubrica.Tag)
                End With
                TmpReg = RegPlanManut.LV2.Items.Add(TmpReg)
                If TmpReg IsNot Nothing Then
                    TmpReg.Selected = True : TmpReg.Focused = True : TmpReg.EnsureVisible()
                End If
            End If
            '
            RegPlanManut.RegAlterado = True
            Return True
        End If
        '
        Return False
    End Function
    '
    Public Function GravarPrepFMPArtigo() As Boolean
        ' There is one parameter fewer than in GravarFMPArtigo, because UltAptFic and UltAptTrf
        ' were set at insert and appear only in the update filter.
        If ValidarDados() = False Then Return False
        Dim Param(5) As Functions.Param
        Param(0).Campo = "CodTipReg" : Param(0).Tipo = DbType.String : Param(0).Valor = "M"
        Param(1).Campo = "CodArtigo" : Param(1).Tipo = DbType.String : Param(1).Valor = CodArtigo.Tag
        Param(2).Campo = "QtdArtigo" : Param(2).Tipo = DbType.Double : Param(2).Valor = QtdArtigo.Text
        Param(3).Campo = "CstArtigo" : Param(3).Tipo = DbType.Double : Param(3).Valor = CustoArtigo.Text
        Param(4).Campo = "ValAptPrv" : Param(4).Tipo = DbType.Double : Param(4).Valor = CustoPrevisto.Text
        Param(5).Campo = "CodConta_" : Param(5).Tipo = DbType.String : Param(5).Valor = CodRubrica.Tag
        '
        If Funções.BDActualizar("PrevisaoFicha", Param, "UltAptPrv = " & CodReg & " AND UltAptFic = " & CodFicha & " AND UltAptTrf = " & CodPrep) Then
            If Me.Tag = "AbrirPrepFMPArtigo" Then
                With RegPrep.LV2.Items(Reg)
                    .Text = CodArtigo.Tag
                    .SubItems(1).Text = RegArtigo.DscArtigo
                    .SubItems(2).Text = CDbl(QtdArtigo.Text).ToDecimal
                    .SubItems(3).Text = UndArtigo.Text
                    .SubItems(4).Text = CDbl(CustoPrevisto.Text).ToDecimal
                    .SubItems(5).Text = CodRubrica.Tag
                    .Selected = True : .Focused = True : .EnsureVisible()
                End With
            End If
            If Me.Tag = "IncluirPrepFMPArtigo" Then
                Dim TmpReg As New ListViewItem With {.Tag = CodReg, .Text = CodArtigo.Tag}
                With TmpReg
                    .SubItems.Add(RegArtigo.DscArtigo) : .SubItems.Add(CDbl(QtdArtigo.Text).ToDecimal) : .SubItems.Add(UndArtigo.Text)
                    .SubItems.Add(CDbl(CustoPrevisto.Text).ToDecimal) : .SubItems.Add(CodRubrica.Tag)
                End With
                TmpReg = RegPrep.LV2.Items.Add(TmpReg)
                If TmpReg IsNot Nothing Then
                    TmpReg.Selected = True : TmpReg.Focused = True : TmpReg.EnsureVisible()
                End If
            End If
            '
            RegPrep.RegAlterado = True
            Return True
        End If
        '
        Return False
    End Function
    '
    Public Function GravarPrepOTArtigo() As Boolean
        ' The Prep OT save filters by key, CodPrep and work order code. In its Incluir branch the
        ' quantity and cost columns use the fixed "#,##0.00" format.
        If ValidarDados() = False Then Return False
        Dim Param(5) As Functions.Param
        Param(0).Campo = "CodTipReg" : Param(0).Tipo = DbType.String : Param(0).Valor = "M"
        Param(1).Campo = "CodArtigo" : Param(1).Tipo = DbType.String : Param(1).Valor = CodArtigo.Tag
        Param(2).Campo = "QtdArtigo" : Param(2).Tipo = DbType.Double : Param(2).Valor = QtdArtigo.Text
        Param(3).Campo = "CstArtigo" : Param(3).Tipo = DbType.Double : Param(3).Valor = CustoArtigo.Text
        Param(4).Campo = "ValAptPrv" : Param(4).Tipo = DbType.Double : Param(4).Valor = CustoPrevisto.Text
        Param(5).Campo = "CodConta_" : Param(5).Tipo = DbType.String : Param(5).Valor = CodRubrica.Tag
        '
        If Funções.BDActualizar("PrevisaoPlan", Param, "UltAptPrv = " & CodReg & " AND UltAptTrf = " & CodPrep & " AND CodOrdClb = '" & Funções.FixString(OT.CodOT) & "'") Then
            If Me.Tag = "AbrirPrepOTArtigo" Then
                With RegPrep.LV2.Items(Reg)
                    .Text = CodArtigo.Tag
                    .SubItems(1).Text = RegArtigo.DscArtigo
                    .SubItems(2).Text = CDbl(QtdArtigo.Text).ToDecimal
                    .SubItems(3).Text = UndArtigo.Text
                    .SubItems(4).Text = CDbl(CustoPrevisto.Text).ToDecimal
                    .SubItems(5).Text = CodRubrica.Tag
                    .Selected = True : .Focused = True : .EnsureVisible()
                End With
            End If
            If Me.Tag = "IncluirPrepOTArtigo" Then
                Dim TmpReg As New ListViewItem With {.Tag = CodReg, .Text = CodArtigo.Tag}
                With TmpReg
                    .SubItems.Add(RegArtigo.DscArtigo) : .SubItems.Add(CDbl(QtdArtigo.Text).ToString("#,##0.00")) : .SubItems.Add(UndArtigo.Text)
                    .SubItems.Add(CDbl(CustoPrevisto.Text).ToString("#,##0.00")) : .SubItems.Add(CodRubrica.Tag)
                End With
                TmpReg = RegPrep.LV2.Items.Add(TmpReg)
                If TmpReg IsNot Nothing Then
                    TmpReg.Selected = True : TmpReg.Focused = True : TmpReg.EnsureVisible()
                End If
            End If
            '
            RegPrep.RegAlterado = True
            Return True
        End If
        '
        Return False
    End Function
    '
    Public Function GravarPrepOTArtigoProxima() As Boolean
        ' Proxima saves touch no table. Every "M" note whose article equals the current list
        ' item's text takes the new values. This loop must run before the item's text is rewritten
        ' below, because that text is the match key.
        If ValidarDados() = False Then Return False
        '
        For Each Nota As Trabalhos.NotasPrevisao In RegOT.NotasPrevisoes
            If (Nota.TipoPrevisao = "M") And (Nota.CodArtigo = RegPrep.LV2.Items(Reg).Text) Then
                Nota.CodArtigo = CodArtigo.Tag : Nota.QtdArtigo = CDbl(QtdArtigo.Text) : Nota.CstArtigo = CDbl(CustoArtigo.Text) : Nota.CstPrevisto = CDbl(CustoPrevisto.Text) : Nota.CodRubrica = CodRubrica.Tag
            End If
        Next
        '
        With RegPrep.LV2.Items(Reg)
            ' The item text and unit come from RegArtigo, which keeps the list key equal to the
            ' code the updated notes now hold.
            .Text = RegArtigo.CodArtigo
            .SubItems(1).Text = RegArtigo.DscArtigo
            .SubItems(2).Text = CDbl(QtdArtigo.Text).ToDecimal
            .SubItems(3).Text = RegArtigo.UndArtigo
            .SubItems(4).Text = CDbl(CustoPrevisto.Text).ToDecimal
            .SubItems(5).Text = CodRubrica.Tag
            .Selected = True : .Focused = True : .EnsureVisible()
        End With
        '
        RegPrep.RegAlterado = True
        ' After validation this always returns True, since there is no database step that could
        ' fail.
        Return True
    End Function
    '
    Public Function IncluirFMPArtigo() As Boolean
        ' The Incluir routines compute a new UltAptPrv through Funções, where -1 signals failure.
        ' They then insert a row holding only the keys, which Gravar fills later. CodReg keeps the
        ' computed value, -1 included.
        CodReg = Funções.CalcularCódigoPrevisãoFicha(CodFicha)
        If CodReg <> -1 Then
            Dim Param(1) As Functions.Param
            Param(0).Campo = "UltAptPrv" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodReg
            Param(1).Campo = "UltAptFic" : Param(1).Tipo = DbType.Double : Param(1).Valor = CodFicha
            If Funções.BDInserir("PrevisaoFicha", Param) Then Return True
        End If
        Return False
    End Function
    '
    Public Function IncluirOTArtigo() As Boolean
        ' The OT placeholder holds only the new key; the work order code is written on save.
        CodReg = Funções.CalcularCódigoPrevisãoOT()
        If CodReg <> -1 Then
            Dim Param(0) As Functions.Param
            Param(0).Campo = "UltAptPrv" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodReg
            If Funções.BDInserir("PrevisaoPlan", Param) Then Return True
        End If
        Return False
    End Function
    '
    Public Function IncluirPlanArtigo() As Boolean
        ' The library key is computed per CodFicha, which is stored as UltPlnMan.
        CodReg = Funções.CalcularCódigoPrevisãoBiblioteca(CodFicha)
        If CodReg <> -1 Then
            Dim Param(1) As Functions.Param
            Param(0).Campo = "UltAptPrv" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodReg
            Param(1).Campo = "UltPlnMan" : Param(1).Tipo = DbType.Double : Param(1).Valor = CodFicha
            If Funções.BDInserir("PrevisaoBiblio", Param) Then Return True
        End If
        Return False
    End Function
    '
    Public Function IncluirPrepFMPArtigo() As Boolean
        ' This routine uses the same key calculation as IncluirFMPArtigo and also records
        ' UltAptTrf = CodPrep.
        CodReg = Funções.CalcularCódigoPrevisãoFicha(CodFicha)
        If CodReg <> -1 Then
            Dim Param(2) As Functions.Param
            Param(0).Campo = "UltAptPrv" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodReg
            Param(1).Campo = "UltAptFic" : Param(1).Tipo = DbType.Double : Param(1).Valor = CodFicha
            Param(2).Campo = "UltAptTrf" : Param(2).Tipo = DbType.Double : Param(2).Valor = CodPrep
            If Funções.BDInserir("PrevisaoFicha", Param) Then Return True
        End If
        Return False
    End Function
    '
    Public Function IncluirPrepOTArtigo() As Boolean
        ' The Prep OT placeholder already carries UltAptTrf and the work order code, which is why
        ' the matching delete and update filter on both.
        CodReg = Funções.CalcularCódigoPrevisãoOT()
        If CodReg <> -1 Then
            Dim Param(2) As Functions.Param
            Param(0).Campo = "UltAptPrv" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodReg
            Param(1).Campo = "UltAptTrf" : Param(1).Tipo = DbType.Double : Param(1).Valor = CodPrep
            Param(2).Campo = "CodOrdClb" : Param(2).Tipo = DbType.String : Param(2).Valor = OT.CodOT
            If Funções.BDInserir("PrevisaoPlan", Param) Then Return True
        End If
        Return False
    End Function
    '
    Public Function IncluirPrepOTArtigoProxima() As Boolean
        ' After validation this appends a new "M" note to RegOT.NotasPrevisoes and a matching
        ' RegPrep.LV2 item with no Tag, since no database key exists.
        If ValidarDados() = False Then Return False
        '
        RegOT.NotasPrevisoes.Add(New Trabalhos.NotasPrevisao With {.TipoPrevisao = "M", .CodArtigo = CodArtigo.Tag, .QtdArtigo = CDbl(QtdArtigo.Text), .CstArtigo = CDbl(CustoArtigo.Text), .CstPrevisto = CDbl(CustoPrevisto.Text), .CodRubrica = CodRubrica.Tag})
        '
        Dim TmpReg As New ListViewItem With {.Text = RegArtigo.CodArtigo}
        ' The item layout matches the other RegPrep.LV2 items: code as Text, then description,
        ' quantity, unit, forecast and rubric.
        With TmpReg
            .SubItems.Add(RegArtigo.DscArtigo) : .SubItems.Add(CDbl(QtdArtigo.Text).ToDecimal) : .SubItems.Add(RegArtigo.UndArtigo)
            .SubItems.Add(CDbl(CustoPrevisto.Text).ToDecimal) : .SubItems.Add(CodRubrica.Tag)
        End With
        TmpReg = RegPrep.LV2.Items.Add(TmpReg)
        If TmpReg IsNot Nothing Then
            TmpReg.Selected = True : TmpReg.Focused = True : TmpReg.EnsureVisible()
        End If
        '
        RegPrep.RegAlterado = True
        Return True
    End Function
    '
    Public Sub LerFMPArtigo()
        Dim StrSQL As String = String.Empty
        '
        Alterar = False : RegBloqueadoLogin = False
        ' Me.Tag selects the query. Each one LEFT JOINs MestreArtigos, so a forecast row whose
        ' article is missing from that table is still read, with the class, family, subfamily and
        ' unit columns null.
        If Me.Tag = "AbrirFMPArtigo" Then
            StrSQL = "SELECT PrevisaoFicha.CodArtigo, MestreArtigos.CodClasse, MestreArtigos.CodFamLia, MestreArtigos.CodSubFml, PrevisaoFicha.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoFicha.CstArtigo, PrevisaoFicha.ValAptPrv, PrevisaoFicha.CodConta_, PrevisaoFicha.UltAptTrf FROM PrevisaoFicha LEFT JOIN MestreArtigos ON PrevisaoFicha.CodArtigo = MestreArtigos.CodArtigo WHERE PrevisaoFicha.UltAptPrv = " & CodReg & " AND PrevisaoFicha.UltAptFic = " & CodFicha
        ElseIf Me.Tag = "AbrirOTArtigo" Then
            StrSQL = "SELECT PrevisaoPlan.CodArtigo, MestreArtigos.CodClasse, MestreArtigos.CodFamLia, MestreArtigos.CodSubFml, PrevisaoPlan.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoPlan.CstArtigo, PrevisaoPlan.ValAptPrv, PrevisaoPlan.CodConta_, PrevisaoPlan.UltAptTrf FROM PrevisaoPlan LEFT JOIN MestreArtigos ON PrevisaoPlan.CodArtigo = MestreArtigos.CodArtigo WHERE PrevisaoPlan.UltAptPrv = " & CodReg
        ElseIf Me.Tag = "AbrirPlanArtigo" Then
            ' The PrevisaoBiblio query has no UltAptTrf column; CodIntPrep is read only in the FMP
            ' and OT modes.
            StrSQL = "SELECT PrevisaoBiblio.CodArtigo, MestreArtigos.CodClasse, MestreArtigos.CodFamLia, MestreArtigos.CodSubFml, PrevisaoBiblio.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoBiblio.CstArtigo, PrevisaoBiblio.ValAptPrv, PrevisaoBiblio.CodConta_ FROM PrevisaoBiblio LEFT JOIN MestreArtigos ON PrevisaoBiblio.CodArtigo = MestreArtigos.CodArtigo WHERE PrevisaoBiblio.UltAptPrv = " & CodReg & " AND PrevisaoBiblio.UltPlnMan = " & CodFicha
        ElseIf Me.Tag = "AbrirPlanArtigoOT" Then
            ' The AbrirPlanArtigoOT mode reads PrevisaoPlan by key alone.
            StrSQL = "SELECT PrevisaoPlan.CodArtigo, MestreArtigos.CodClasse, MestreArtigos.CodFamLia, MestreArtigos.CodSubFml, PrevisaoPlan.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoPlan.CstArtigo, PrevisaoPlan.ValAptPrv, PrevisaoPlan.CodConta_, PrevisaoPlan.UltAptTrf FROM PrevisaoPlan LEFT JOIN MestreArtigos ON PrevisaoPlan.CodArtigo = MestreArtigos.CodArtigo WHERE PrevisaoPlan.UltAptPrv = " & CodReg
        ElseIf Me.Tag = "AbrirPrepFMPArtigo" Then
            StrSQL = "SELECT PrevisaoFicha.CodArtigo, MestreArtigos.CodClasse, MestreArtigos.CodFamLia, MestreArtigos.CodSubFml, PrevisaoFicha.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoFicha.CstArtigo, PrevisaoFicha.ValAptPrv, PrevisaoFicha.CodConta_ FROM PrevisaoFicha LEFT JOIN MestreArtigos ON PrevisaoFicha.CodArtigo = MestreArtigos.CodArtigo WHERE PrevisaoFicha.UltAptPrv = " & CodReg & " AND PrevisaoFicha.UltAptFic = " & CodFicha & " AND PrevisaoFicha.UltAptTrf = " & CodPrep
        ElseIf Me.Tag = "AbrirPrepOTArtigo" Then
            StrSQL = "SELECT PrevisaoPlan.CodArtigo, MestreArtigos.CodClasse, MestreArtigos.CodFamLia, MestreArtigos.CodSubFml, PrevisaoPlan.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoPlan.CstArtigo, PrevisaoPlan.ValAptPrv, PrevisaoPlan.CodConta_ FROM PrevisaoPlan LEFT JOIN MestreArtigos ON PrevisaoPlan.CodArtigo = MestreArtigos.CodArtigo WHERE PrevisaoPlan.UltAptPrv = " & CodReg & " AND PrevisaoPlan.UltAptTrf = " & CodPrep & " AND PrevisaoPlan.CodOrdClb = '" + Funções.FixString(OT.CodOT) + "'"
        End If
        '
        Using Ds As DataSet = Funções.BDSelect(StrSQL)
            ' No table or no row leaves the fields as they were, apart from the OK state and
            ' Alterar reset at the end.
            If Ds.Tables.Count <> 0 Then
                If Ds.Tables(0).Rows.Count <> 0 Then
                    ' Only the first row is used; the key filters are expected to match one row.
                    Dim Reader As DataRow = Ds.Tables(0).Rows(0)
                    '
                    With Reader
                        Try
                            ' The code is resolved first, because CarregarArtigo may write a cost
                            ' that the stored values written afterwards must override.
                            CodArtigo.Tag = If(.IsNull("CodArtigo") = False, .Item("CodArtigo"), "")
                            CarregarArtigo()
                            '
                            If (Principal.Utilizador.NroNormaMateriais <> 0) AndAlso (.IsNull("CodClasse") = False AndAlso .Item("CodClasse") <> "") AndAlso (.IsNull("CodFamLia") = False AndAlso .Item("CodFamLia") <> "") AndAlso (.IsNull("CodSubFml") = False AndAlso .Item("CodSubFml") <> "") Then
                                If Me.Tag = "AbrirFMPArtigo" Then
                                    If (RegFMP.UtilizadorNormaMateriais.FirstOrDefault(Function(X) X.CodClasse = .Item("CodClasse") And X.CodFamilia = .Item("CodFamLia") And X.CodSubFamilia = .Item("CodSubFml"))) Is Nothing Then
                                        RegBloqueadoLogin = True
                                    End If
                                ElseIf Me.Tag = "AbrirOTArtigo" Then
                                    If (RegOT.UtilizadorNormaMateriais.FirstOrDefault(Function(X) X.CodClasse = .Item("CodClasse") And X.CodFamilia = .Item("CodFamLia") And X.CodSubFamilia = .Item("CodSubFml"))) Is Nothing Then
                                        RegBloqueadoLogin = True
                                    End If
                                ElseIf (Me.Tag = "AbrirPlanArtigo") Or (Me.Tag = "AbrirPlanArtigoOT") Then
                                    If (RegPlanManut.UtilizadorNormaMateriais.FirstOrDefault(Function(X) X.CodClasse = .Item("CodClasse") And X.CodFamilia = .Item("CodFamLia") And X.CodSubFamilia = .Item("CodSubFml"))) Is Nothing Then
                                        RegBloqueadoLogin = True
                                    End If
                                ElseIf Me.Tag = "AbrirPrepFMPArtigo" Then
                                    If (RegPrep.UtilizadorNormaMateriais.FirstOrDefault(Function(X) X.CodClasse = .Item("CodClasse") And X.CodFamilia = .Item("CodFamLia") And X.CodSubFamilia = .Item("CodSubFml"))) Is Nothing Then
                                        RegBloqueadoLogin = True
                                    End If
                                ElseIf Me.Tag = "AbrirPrepOTArtigo" Then
                                    If (RegPrep.UtilizadorNormaMateriais.FirstOrDefault(Function(X) X.CodClasse = .Item("CodClasse") And X.CodFamilia = .Item("CodFamLia") And X.CodSubFamilia = .Item("CodSubFml"))) Is Nothing Then
                                        RegBloqueadoLogin = True
                                    End If
                                End If
                            End If
                            '
                            QtdArtigo.Text = CDbl(If(.IsNull("QtdArtigo") = False, .Item("QtdArtigo"), 0)).ToDecimal
                            ' The unit comes from MestreArtigos and replaces whatever
                            ' CarregarArtigo showed.
                            UndArtigo.Text = If(.IsNull("UndArtigo") = False, .Item("UndArtigo"), "")
                            CustoArtigo.Text = CDbl(If(.IsNull("CstArtigo") = False, .Item("CstArtigo"), 0)).ToString("#,##0.000")
                            CustoPrevisto.Text = CDbl(If(.IsNull("ValAptPrv") = False, .Item("ValAptPrv"), 0)).ToDecimal
                            ' The stored rubric code is resolved into its display text.
                            CodRubrica.Tag = If(.IsNull("CodConta_") = False, .Item("CodConta_"), "") : CarregarRubrica()
                            ' A null UltAptTrf gives -1, which keeps the duplicate check in
                            ' ValidarDados active; other modes keep whatever value CodIntPrep
                            ' already holds.
                            If (Me.Tag = "AbrirFMPArtigo") Or (Me.Tag = "AbrirOTArtigo") Then CodIntPrep = If(.IsNull("UltAptTrf") = False, .Item("UltAptTrf"), -1)
                        Catch ex As Exception
                            ' Any error while reading the row is shown in the Erro dialog instead
                            ' of propagating, and the remaining fields keep the values they had.
                            With New Erro With {.Produto = Principal.Produto}
                                .CodErro.Text = ex.Message
                                .ShowDialog()
                            End With
                        End Try
                    End With
                End If
            End If
            '
            Ds.Clear()
        End Using
        '
        OK.Enabled = If(RegBloqueado = False And RegBloqueadoLogin = False, True, False)
        ' Alterar is restored only after all the programmatic writes, so only later user edits
        ' count as changes.
        Alterar = True
    End Sub
    '
    Public Sub LerPrepArtigoProxima()
        ' Alterar stays False while the fields are filled, so the fill raises no change marks.
        ' When several "M" notes match the item's text, the last one in the list wins.
        Alterar = False
        '
        For Each Nota As Trabalhos.NotasPrevisao In RegOT.NotasPrevisoes
            If (Nota.TipoPrevisao = "M") And (Nota.CodArtigo = RegPrep.LV2.Items(Reg).Text) Then
                ' The article is loaded before the unit is shown, because the unit is taken from
                ' RegArtigo.
                CodArtigo.Tag = Nota.CodArtigo : CarregarArtigo()
                QtdArtigo.Text = CDbl(Nota.QtdArtigo).ToDecimal : UndArtigo.Text = RegArtigo.UndArtigo : CustoArtigo.Text = CDbl(Nota.CstArtigo).ToDecimal : CustoPrevisto.Text = CDbl(Nota.CstPrevisto).ToDecimal
                CodRubrica.Tag = Nota.CodRubrica : CarregarRubrica()
            End If
        Next
        '
        Alterar = True
    End Sub
    '
    Public Sub SeleccionarArtigo()
        ' This configures the shared picker Principal.SelArtigos for a single article with no work
        ' order code, filtered by the object in CodObjecto.
        With Principal.SelArtigos
            .MultiArtigos = False : .CodigoOT = ""
            '
            If (String.IsNullOrEmpty(RegObjecto.CodObjecto)) OrElse (RegObjecto.CodObjecto <> CodObjecto) Then
                RegObjecto.CodObjecto = CodObjecto
                ' The object is loaded with scope "I" and the entity code when the login entity's
                ' Tag is "CenCusto", with "E" when it is "Cliente", and with empty arguments
                ' otherwise; an empty CodeText also takes the empty form.
                If (Principal.LoginEntidade.Tag = "CenCusto") And (Principal.LoginEntidade.CodeText <> "") Then
                    Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf (Principal.LoginEntidade.Tag = "Cliente") And (Principal.LoginEntidade.CodeText <> "") Then
                    Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjecto, "", "")
                End If
            End If
            ' The picker receives the object's code as Tag and its text for display.
            .CodObjecto.Tag = RegObjecto.CodObjecto : .CodObjecto.Text = RegObjecto.Texto
            '
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' On OK the first selected item's Tag becomes the article code, which
                ' CarregarArtigo then resolves.
                CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                CarregarArtigo()
            End If
        End With
    End Sub
    '
    Public Sub SeleccionarRubrica()
        ' This asks the shared rubric picker for a single rubric with Parametrização off and
        ' RubApontamento on.
        With Principal.SelRubricas
            .MultiRubricas = False : .Parametrização = False : .RubApontamento = True
            ' A non-empty current code is passed to the picker as Nível1.
            If CodRubrica.Tag <> "" Then .Nível1 = CodRubrica.Tag
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' On OK the selected tree node's Tag becomes the rubric code.
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If
        End With
    End Sub
    '
    Public Function ValidarDados() As Boolean
        ' ValidarDados checks the fields in order and stops at the first failure, which shows a
        ' localized message, focuses the field and returns False. The article is required, and
        ' "<-->" counts as empty.
        Dim StrSQL As String = String.Empty
        '
        If (String.IsNullOrEmpty(CodArtigo.Text.Trim)) Or (CodArtigo.Text.Trim = "<-->") Then
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020")) : CodArtigo.Focus() : Return False
        ElseIf (Me.Tag.ToString.StartsWith("Incluir") AndAlso RegArtigo.Inactivo = True) Then
            ' Inactive articles are refused only when Tag starts with "Incluir"; existing rows
            ' whose article has since become inactive can still be saved.
            MsgBox(Funções.LoadString("F3064"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : CodArtigo.Focus() : Return False
        ElseIf Not IsNumeric(QtdArtigo.Text) Then
            MsgBox(Funções.LoadString("F0781"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : QtdArtigo.Focus() : Return False
        ElseIf CDbl(QtdArtigo.Text) <= 0 Then
            ' Quantity must be strictly positive, while unit cost and forecast only need to be
            ' non-negative, so zero cost is accepted.
            MsgBox(Funções.LoadString("F0781"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : QtdArtigo.Focus() : Return False
        ElseIf Not IsNumeric(CustoArtigo.Text) Then
            MsgBox(Funções.LoadString("F0782"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : CustoArtigo.Focus() : Return False
        ElseIf CDbl(CustoArtigo.Text) < 0 Then
            MsgBox(Funções.LoadString("F0782"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : CustoArtigo.Focus() : Return False
        ElseIf Not IsNumeric(CustoPrevisto.Text) Then
            MsgBox(Funções.LoadString("F0824"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : CustoPrevisto.Focus() : Return False
        ElseIf CDbl(CustoPrevisto.Text) < 0 Then
            MsgBox(Funções.LoadString("F0824"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : CustoPrevisto.Focus() : Return False
        ElseIf (String.IsNullOrEmpty(CodRubrica.Text.Trim)) Or (CodRubrica.Text.Trim = "<-->") Then
            ' The rubric is required in the same way as the article, with "<-->" also counting as
            ' empty.
            MsgBox(Funções.LoadString("F0314"), MsgBoxStyle.Information, Funções.LoadString("F0020")) : CodRubrica.Focus() : Return False
        Else
            ' The duplicate check runs only while CodIntPrep is -1. The stored modes query for the
            ' same article under the same parent keys, excluding this row's own UltAptPrv; any row
            ' found rejects the save with F0825.
            If CodIntPrep = -1 Then
                If (Me.Tag <> "AbrirPrepOTArtigoProxima") And (Me.Tag <> "IncluirPrepOTArtigoProxima") Then
                    If (Me.Tag = "AbrirFMPArtigo") Or (Me.Tag = "IncluirFMPArtigo") Then
                        ' For example, with CodFicha 12 and CodReg 7, a second row of ficha 12
                        ' holding the same article but a UltAptPrv other than 7 blocks the save.
                        StrSQL = "SELECT CodArtigo FROM PrevisaoFicha WHERE UltAptFic = " & CodFicha & " AND CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' AND (UltAptPrv IS NOT NULL) AND UltAptPrv <> " & CodReg
                    ElseIf (Me.Tag = "AbrirOTArtigo") Or (Me.Tag = "IncluirOTArtigo") Then
                        StrSQL = "SELECT CodArtigo FROM PrevisaoPlan WHERE CodOrdClb = '" & Funções.FixString(OT.CodOT) & "' AND CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' AND (UltAptPrv IS NOT NULL) AND UltAptPrv <> " & CodReg
                    ElseIf (Me.Tag = "AbrirPlanArtigo") Or (Me.Tag = "IncluirPlanArtigo") Then
                        StrSQL = "SELECT CodArtigo FROM PrevisaoBiblio WHERE UltPlnMan = " & CodFicha & " AND CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' AND (UltAptPrv IS NOT NULL) AND UltAptPrv <> " & CodReg
                    ElseIf (Me.Tag = "AbrirPrepFMPArtigo") Or (Me.Tag = "IncluirPrepFMPArtigo") Then
                        StrSQL = "SELECT CodArtigo FROM PrevisaoFicha WHERE UltAptTrf = " & CodPrep & " AND UltAptFic = " & CodFicha & " AND CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' AND (UltAptPrv IS NOT NULL) AND UltAptPrv <> " & CodReg
                    ElseIf (Me.Tag = "AbrirPrepOTArtigo") Or (Me.Tag = "IncluirPrepOTArtigo") Then
                        StrSQL = "SELECT CodArtigo FROM PrevisaoPlan WHERE UltAptTrf = " & CodPrep & " AND CodOrdClb = '" & Funções.FixString(OT.CodOT) & "' AND CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' AND (UltAptPrv IS NOT NULL) AND UltAptPrv <> " & CodReg
                    End If
                    '
                    Using Ds As DataSet = Funções.BDSelect(StrSQL)
                        ' Only the presence of a row matters, not its content.
                        If Ds.Tables.Count <> 0 Then
                            If Ds.Tables(0).Rows.Count <> 0 Then
                                MsgBox(Funções.LoadString("F0825"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : CodArtigo.Focus() : Ds.Clear() : Return False
                            End If
                        End If
                        '
                        Ds.Clear()
                    End Using
                Else
                    ' The loop variable Reg hides the field of the same name, so Me.Reg is used to
                    ' skip the row being edited. In the Proxima insert mode Me.Reg is -1, so every
                    ' item is compared.
                    For Each Reg As ListViewItem In RegPrep.LV2.Items
                        If (Reg.Text = CodArtigo.Tag) And (Reg.Index <> Me.Reg) Then
                            MsgBox(Funções.LoadString("F0825"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : CodArtigo.Focus() : Return False
                        End If
                    Next
                End If
            End If
            '
            Return True
        End If
    End Function
#End Region
    '
    Public Class OrdTrab
        ''' <summary>
        ''' OrdTrab carries the work order code, used in the PrevisaoPlan filters and inserts, and
        ''' its state, where "HI" locks rows during OT navigation.
        ''' </summary>
        Public Property CodOT As String
        Public Property EstadoOT As String
    End Class
End Class
