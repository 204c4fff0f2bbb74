' A filter dialog that gathers criteria about articles and their suppliers and turns them into
' three public strings: an SQL fragment (Condição), the same filter in the braced {Table.Field}
' syntax used for printing (CondImprimir), and a readable summary with one criterion per line
' (FiltroFornecedoresArtigo). ProcurarRegistos builds all three and closes the dialog with OK, so
' the caller reads them after ShowDialog returns. Class, family and subfamily boxes keep the real
' code in their Tag and a display text in Text. LostFocus handlers and the tree selectors write
' the Tag and then call CarregarMestreArtigos to refresh the texts. Only enabled controls add
' criteria, and the two list checkboxes switch whole groups off.
Option Explicit On
Option Infer Off

Imports ObsaRen

''' <summary>
''' Armazem and the form's Tag ("ArtigosFornecedor" or "FornecedoresArtigo") must be set before the
''' form loads, because Load and ProcurarRegistos both branch on them.
''' </summary>
Public Class ConjuntoFornecedoresArtigo

    ''' <summary>
    ''' Funções and Propriedades take their Produto from Principal in the constructor, in Load and
    ''' again when the filter is cleared, so they follow the current main-form product.
    ''' </summary>
    Private ReadOnly Funções As New ObsaRen.Functions
    Private ReadOnly Propriedades As New ObsaRen.Properties

    ''' <summary>
    ''' NClasse, NFamilia and NSubFamilia are the caret positions where CodEstruturado_KeyUp appends
    ''' a dot. They stay 0 unless PontosAutoCodArtigo is on when the form loads.
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    ''' <summary>
    ''' Replaced in Load with Propriedades.MateriaisParam. The code lengths in it set the MaxLength
    ''' of the classification boxes and the dot positions.
    ''' </summary>
    Private MateriaisParam As New ObsaRen.MateriaisParam

    ''' <summary>
    ''' One record reused as both input and output for Funções.CarregarMestreArtigos: the three
    ''' codes go in, and the codes and texts are read back from it.
    ''' </summary>
    Private RegArtigo As New ObsaRen.Functions.MestreArtigos
    ''' <summary>
    ''' Compared with "&lt;--&gt;" to pick the caption suffix and the kind of article-list subquery,
    ''' and put into the minimum-stock condition as the warehouse code.
    ''' </summary>
    Public Armazem As String
    ''' <summary>
    ''' The three output strings are reset at the start of every ProcurarRegistos call. Each
    ''' non-empty criterion starts with "AND " and ends with a space, so the caller can append them
    ''' after its own WHERE clause.
    ''' </summary>
    Public Condição As String = String.Empty
    Public CondImprimir As String = String.Empty
    Public FiltroFornecedoresArtigo As String = String.Empty

    Public Sub New()
        InitializeComponent()
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
    End Sub

    ''' <summary>
    ''' Escape cancels the dialog. Setting DialogResult on a form shown with ShowDialog closes it. A
    ''' form-level KeyDown only receives keys pressed inside child controls when KeyPreview is on.
    ''' </summary>
    Private Sub ConjuntoFornecedoresArtigo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Produto is set again here so the helpers match the main form at the moment of showing, which
    ''' can differ from construction time if the form instance is kept.
    ''' </summary>
    Private Sub ConjuntoFornecedoresArtigo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        MateriaisParam = Propriedades.MateriaisParam

        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            ' The Tag picks the caption. A Tag that matches neither value leaves the designer
            ' caption in place.
            If Me.Tag = "ArtigosFornecedor" Then
                Me.Text = .LoadString("F2202")
            ElseIf Me.Tag = "FornecedoresArtigo" Then
                Me.Text = .LoadString("F2203")
            End If
            Me.LimparFiltro.Text = .LoadString("F0002")
            Me.Procurar.Text = .LoadString("F0003")
            Me.GBArtigo.Text = .LoadString("F0045")
            ' The article-list caption gets a different suffix when Armazem is "<-->", which
            ' matches the two subquery forms in ProcurarRegistos.
            Me.CBListaArtigos.Text = .LoadString("F1086") & " - " & .LoadString(If(Me.Armazem <> "<-->", "F1943", "F1949"))
            Me.Classe.Text = .LoadString("F0161")
            ' Each classification box is limited to the code length configured for its level, so a
            ' typed code cannot be longer than the stored codes.
            Me.CodClasse.MaxLength = MateriaisParam.NroCodClasse
            Me.Familia.Text = .LoadString("F0162")
            Me.CodFamilia.MaxLength = MateriaisParam.NroCodFamilia
            Me.SubFamilia.Text = .LoadString("F0163")
            Me.CodSubFamilia.MaxLength = MateriaisParam.NroCodSubFamilia
            Me.LBCodArtigo.Text = .LoadString("F0164") & ":"
            Me.LBCodEstruturado.Text = .LoadString("F0708") & ":"
            Me.LBCodFabricante.Text = .LoadString("F0182") & ":"
            Me.LBCodExterno.Text = .LoadString("F1952") & ":"
            Me.LBDscArtigo.Text = .LoadString("F0167") & ":"
            Me.LBUndArtigo.Text = .LoadString("F0166") & ":"
            Me.LBLocalizacao.Text = .LoadString("F2018") & ":"
            Me.CBArtigosMinimo.Text = .LoadString("F2177")
            Me.GBFornecedor.Text = .LoadString("F0013")
            Me.CBListaFornecedores.Text = .LoadString("F2204")
            Me.LBCodFornecedor.Text = .LoadString("F0181") & ":"
            Me.LBNomeAbreviado.Text = .LoadString("F0294") & ":"
            Me.LBLocal.Text = .LoadString("F0266") & ":"
            Me.LBPais.Text = .LoadString("F0268") & ":"
            Me.LBCodArtigoFornecedor.Text = .LoadString("F2183") & ":"
            Me.LBDscArtigoFornecedor.Text = .LoadString("F5077") & ":"
            Me.Sector.Text = .LoadString("F0270")
        End With

        ' Worked example: with code lengths 2, 3 and 2, NClasse = 2, NFamilia = 2+1+3 = 6 and
        ' NSubFamilia = 6+1+2 = 9. Typing gives "AB." then "AB.CDE." then "AB.CDE.FG.".
        If Propriedades.PontosAutoCodArtigo = True Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

    End Sub


    ''' <summary>
    ''' Pressing Enter on any of the three checkboxes runs the search just as the Procurar button
    ''' does.
    ''' </summary>
    Private Sub CBArtigosMinimo_KeyDown(sender As Object, e As KeyEventArgs) Handles CBListaArtigos.KeyDown, CBListaFornecedores.KeyDown, CBArtigosMinimo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        End If
    End Sub

    ''' <summary>
    ''' When checked, the article selection held in Principal replaces the individual article
    ''' fields. ProcurarRegistos skips disabled controls, so these criteria drop out.
    ''' CBArtigosMinimo is not disabled, so it can still combine with the list.
    ''' </summary>
    Private Sub CBListaArtigos_CheckedChanged(sender As Object, e As EventArgs) Handles CBListaArtigos.CheckedChanged
        Me.Classe.Enabled = Not Me.CBListaArtigos.Checked
        Me.CodClasse.Enabled = Not Me.CBListaArtigos.Checked
        Me.Familia.Enabled = Not Me.CBListaArtigos.Checked
        Me.CodFamilia.Enabled = Not Me.CBListaArtigos.Checked
        Me.SubFamilia.Enabled = Not Me.CBListaArtigos.Checked
        Me.CodSubFamilia.Enabled = Not Me.CBListaArtigos.Checked
        Me.CodArtigo.Enabled = Not Me.CBListaArtigos.Checked
        Me.CodEstruturado.Enabled = Not Me.CBListaArtigos.Checked
        Me.CodFabricante.Enabled = Not Me.CBListaArtigos.Checked
        Me.CodExterno.Enabled = Not Me.CBListaArtigos.Checked
        Me.DscArtigo.Enabled = Not Me.CBListaArtigos.Checked
        Me.UndArtigo.Enabled = Not Me.CBListaArtigos.Checked
        Me.Localizacao.Enabled = Not Me.CBListaArtigos.Checked
    End Sub

    ''' <summary>
    ''' Same rule for the supplier side: the Principal.SelFornecedor list replaces the supplier
    ''' fields, including the sector.
    ''' </summary>
    Private Sub CBListaFornecedores_CheckedChanged(sender As Object, e As EventArgs) Handles CBListaFornecedores.CheckedChanged
        Me.CodFornecedor.Enabled = Not Me.CBListaFornecedores.Checked
        Me.NomeAbreviado.Enabled = Not Me.CBListaFornecedores.Checked
        Me.Local.Enabled = Not Me.CBListaFornecedores.Checked
        Me.Pais.Enabled = Not Me.CBListaFornecedores.Checked
        Me.CodArtigoFornecedor.Enabled = Not Me.CBListaFornecedores.Checked
        Me.DscArtigoFornecedor.Enabled = Not Me.CBListaFornecedores.Checked
        Me.Sector.Enabled = Not Me.CBListaFornecedores.Checked
        Me.CodSector.Enabled = Not Me.CBListaFornecedores.Checked
    End Sub


    ''' <summary>
    ''' Focus goes back to CodClasse after the selector closes. A later LostFocus reruns
    ''' CarregarMestreArtigos on the chosen code.
    ''' </summary>
    Private Sub Classe_Click(sender As Object, e As EventArgs) Handles Classe.Click
        SeleccionarClasse()
        Me.CodClasse.Focus()
    End Sub

    ''' <summary>
    ''' Selecting the whole text on focus lets a new value replace the old one, which matters for
    ''' the classification boxes where Text holds a resolved description.
    ''' </summary>
    Private Sub CodArtigo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles CodClasse.GotFocus, CodFamilia.GotFocus, CodSubFamilia.GotFocus, CodArtigo.GotFocus,
            CodEstruturado.GotFocus, CodFabricante.GotFocus, CodExterno.GotFocus, DscArtigo.GotFocus,
            UndArtigo.GotFocus, Localizacao.GotFocus, CodFornecedor.GotFocus, Local.GotFocus,
            Pais.GotFocus, NomeAbreviado.GotFocus, CodArtigoFornecedor.GotFocus, DscArtigoFornecedor.GotFocus,
            CodSector.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' In the free-text fields Enter only searches. F4 selection exists only for the classification
    ''' and sector boxes.
    ''' </summary>
    Private Sub CodArtigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown, CodEstruturado.KeyDown, CodExterno.KeyDown, CodFabricante.KeyDown, CodFornecedor.KeyDown, Local.KeyDown, Pais.KeyDown, NomeAbreviado.KeyDown, CodArtigoFornecedor.KeyDown, DscArtigo.KeyDown, UndArtigo.KeyDown, Localizacao.KeyDown, DscArtigoFornecedor.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the class tree. Enter searches using whatever code is already in Tag or Text.
    ''' </summary>
    Private Sub CodClasse_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodClasse.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarClasse()
        End If
    End Sub

    ''' <summary>
    ''' The Tag is synced with Text before reloading. Empty text clears the code. If the text no
    ''' longer starts with the stored code, the user typed a new one, so Text becomes the code. If
    ''' the text still starts with it, the code is kept even though Text shows a description.
    ''' Example: with Tag "A1", editing the text to "B2" makes the Tag "B2".
    ''' </summary>
    Private Sub CodClasse_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodClasse.LostFocus
        If CodClasse.Text = "" Then
            CodClasse.Tag = ""
        ElseIf CodClasse.Tag <> "" Then
            If Not CodClasse.Text.StartsWith(CStr(CodClasse.Tag)) Then CodClasse.Tag = CodClasse.Text
        Else
            CodClasse.Tag = CodClasse.Text
        End If

        ' Reloading sends all three Tags, so a class change also revalidates family and subfamily
        ' and rebuilds the CodEstruturado prefix.
        CarregarMestreArtigos()
    End Sub

    ''' <summary>
    ''' Clears the stored code as soon as the text stops starting with it, so a stale code is not
    ''' sent to CarregarMestreArtigos or to the filter. An empty Tag stays empty, because every
    ''' string starts with "".
    ''' </summary>
    Private Sub CodClasse_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodClasse.TextChanged, CodFamilia.TextChanged, CodSubFamilia.TextChanged, CodSector.TextChanged
        Dim T As TextBox = CType(sender, TextBox)
        If T.Tag IsNot Nothing Then
            If Not T.Text.StartsWith(CStr(T.Tag)) Then T.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Backspace and the arrow keys are skipped so that deleting or moving through the code does
    ''' not put a dot back. A dot is added only when the caret sits at the end of the text.
    ''' </summary>
    Private Sub CodEstruturado_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodEstruturado.KeyUp
        If Propriedades.PontosAutoCodArtigo = True Then
            If e.KeyCode <> Keys.Back And e.KeyCode <> Keys.Left And e.KeyCode <> Keys.Right Then

                ' Each block ends with Exit Sub, so one keystroke adds at most one dot, even if
                ' positions were to coincide.
                If CodEstruturado.SelectionStart = NClasse And CodEstruturado.Text.Length = CodEstruturado.SelectionStart Then
                    CodEstruturado.Text = CodEstruturado.Text & "."
                    CodEstruturado.SelectionStart = CodEstruturado.Text.Length
                    Exit Sub
                End If

                If CodEstruturado.SelectionStart = NFamilia And CodEstruturado.Text.Length = CodEstruturado.SelectionStart Then
                    CodEstruturado.Text = CodEstruturado.Text & "."
                    CodEstruturado.SelectionStart = CodEstruturado.Text.Length
                    Exit Sub
                End If

                If CodEstruturado.SelectionStart = NSubFamilia And CodEstruturado.Text.Length = CodEstruturado.SelectionStart Then
                    CodEstruturado.Text = CodEstruturado.Text & "."
                    CodEstruturado.SelectionStart = CodEstruturado.Text.Length
                    Exit Sub
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirrors CodClasse_KeyDown for the family level.
    ''' </summary>
    Private Sub CodFamilia_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFamilia.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFamilia()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag/Text sync as CodClasse_LostFocus, applied to the family code.
    ''' </summary>
    Private Sub CodFamilia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFamilia.LostFocus
        If CodFamilia.Text = "" Then
            CodFamilia.Tag = ""
        ElseIf CodFamilia.Tag <> "" Then
            If Not CodFamilia.Text.StartsWith(CStr(CodFamilia.Tag)) Then CodFamilia.Tag = CodFamilia.Text
        Else
            CodFamilia.Tag = CodFamilia.Text
        End If


        CarregarMestreArtigos()
    End Sub

    ''' <summary>
    ''' The sector is checked before searching. An unknown code is replaced with "&lt;--&gt;", which
    ''' ProcurarRegistos ignores, so an invalid sector adds no criterion.
    ''' </summary>
    Private Sub CodSector_KeyDown(sender As Object, e As KeyEventArgs) Handles CodSector.KeyDown
        If e.KeyCode = Keys.Enter Then
            If CodSector.Text <> String.Empty Then CarregarSector()
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarSector()
        End If
    End Sub

    ''' <summary>
    ''' Validates the sector whenever the field is left, so the Procurar button also sees either a
    ''' known code or "&lt;--&gt;".
    ''' </summary>
    Private Sub CodSector_LostFocus(sender As Object, e As EventArgs) Handles CodSector.LostFocus
        If CodSector.Text <> String.Empty Then CarregarSector()
    End Sub

    ''' <summary>
    ''' Mirrors CodClasse_KeyDown for the subfamily level.
    ''' </summary>
    Private Sub CodSubFamilia_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodSubFamilia.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarSubFamilia()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag/Text sync as CodClasse_LostFocus, applied to the subfamily code.
    ''' </summary>
    Private Sub CodSubFamilia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodSubFamilia.LostFocus
        If CodSubFamilia.Text = "" Then
            CodSubFamilia.Tag = ""
        ElseIf CodSubFamilia.Tag <> "" Then
            If Not CodSubFamilia.Text.StartsWith(CStr(CodSubFamilia.Tag)) Then CodSubFamilia.Tag = CodSubFamilia.Text
        Else
            CodSubFamilia.Tag = CodSubFamilia.Text
        End If

        CarregarMestreArtigos()
    End Sub

    Private Sub Familia_Click(sender As Object, e As EventArgs) Handles Familia.Click
        SeleccionarFamilia()
        Me.CodFamilia.Focus()
    End Sub

    ''' <summary>
    ''' Resets every input but leaves the output strings alone and does not close the form.
    ''' </summary>
    Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' Unchecking the list boxes fires their CheckedChanged handlers, which enable the
        ' individual fields again.
        Me.CBListaArtigos.Checked = False
        ' Each Tag is cleared before its Text. The TextChanged handler then sees an empty Tag, and
        ' because setting Text does not fire LostFocus, CarregarMestreArtigos is not called here.
        Me.CodClasse.Tag = ""
        Me.CodClasse.Text = ""
        Me.CodFamilia.Tag = ""
        Me.CodFamilia.Text = ""
        Me.CodSubFamilia.Tag = ""
        Me.CodSubFamilia.Text = ""
        Me.CodArtigo.Text = ""
        Me.CodEstruturado.Text = ""
        Me.CodFabricante.Text = ""
        Me.CodExterno.Text = ""
        Me.DscArtigo.Text = ""
        Me.UndArtigo.Text = ""
        Me.Localizacao.Text = ""
        Me.CBArtigosMinimo.Checked = False
        Me.CBListaFornecedores.Checked = False
        Me.CodFornecedor.Text = ""
        Me.NomeAbreviado.Text = ""
        Me.Local.Text = ""
        Me.Pais.Text = ""
        Me.CodArtigoFornecedor.Text = ""
        Me.DscArtigoFornecedor.Text = ""
        Me.CodSector.Text = ""
    End Sub

    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    Private Sub Sector_Click(sender As Object, e As EventArgs) Handles Sector.Click
        SeleccionarSector()
        Me.CodSector.Focus()
    End Sub

    Private Sub SubFamilia_Click(sender As Object, e As EventArgs) Handles SubFamilia.Click
        SeleccionarSubFamilia()
        Me.CodSubFamilia.Focus()
    End Sub

    ''' <summary>
    ''' Resolves the current class, family and subfamily codes through Funções. It writes the codes
    ''' back to the Tags and the resolved texts, in upper case, to the boxes. It then rebuilds
    ''' CodEstruturado as a dotted prefix, replacing anything typed there.
    ''' </summary>
    Public Sub CarregarMestreArtigos()

        With Me.RegArtigo
            .CodClasse = CStr(Me.CodClasse.Tag)
            .CodFamilia = CStr(Me.CodFamilia.Tag)
            .CodSubFamilia = CStr(Me.CodSubFamilia.Tag)
        End With

        Funções.CarregarMestreArtigos(RegArtigo)
        With Me.RegArtigo

            Me.CodClasse.Tag = .CodClasse
            Me.CodClasse.Text = .TxtClasse.ToUpper

            Me.CodFamilia.Tag = .CodFamilia
            Me.CodFamilia.Text = .TxtFamilia.ToUpper

            Me.CodSubFamilia.Tag = .CodSubFamilia
            Me.CodSubFamilia.Text = .TxtSubFamilia.ToUpper

            Me.CodEstruturado.Text = ""
            ' Each level is added only when the level above it is present. Example: class "A1" and
            ' family "F2" give "A1.F2.". A family without a class gives "".
            If .CodClasse <> "" Then
                Me.CodEstruturado.Text = .CodClasse & "."
                If .CodFamilia <> "" Then
                    Me.CodEstruturado.Text = Me.CodEstruturado.Text & .CodFamilia & "."
                    If .CodSubFamilia <> "" Then
                        Me.CodEstruturado.Text = Me.CodEstruturado.Text & .CodSubFamilia & "."
                    End If
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Looks up the typed sector code in Sectores for an exact match, with the text passed through
    ''' FixString inside the quotes. An empty result set or no rows counts as not found.
    ''' </summary>
    Public Sub CarregarSector()
        Dim Existe As Boolean = False
        Using DS As DataSet = Funções.BDSelect("SELECT CodSector FROM Sectores WHERE CodSector = '" & Funções.FixString(CodSector.Text) & "'")
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Existe = True
                End If
            End If
            DS.Clear()
        End Using

        ' Replaces an unknown code with the "<-->" marker that ProcurarRegistos skips.
        If Not Existe Then CodSector.Text = "<-->"
    End Sub

    ''' <summary>
    ''' Builds the three outputs in a fixed order. First come the article list, the classification
    ''' codes, the article text fields, location and minimum stock. Then come the supplier list, the
    ''' supplier text fields and the sector. Text criteria use LIKE with the pattern from
    ''' ValidarTextoPesquisa for SQL and from ValidarTextoImpressão for printing. Classification and
    ''' sector criteria use equality.
    ''' </summary>
    Public Sub ProcurarRegistos()

        Me.Condição = ""
        Me.CondImprimir = ""
        Me.FiltroFornecedoresArtigo = ""

        ' The Principal condition is placed directly after the FROM source, so it must carry its
        ' own WHERE. If it is empty, no article restriction is added, and the individual article
        ' fields are disabled anyway.
        If CBListaArtigos.Checked Then
            ' With Armazem "<-->" the list comes from MestreArtigos alone. Otherwise it comes from
            ' Artigos left-joined to MestreArtigos, and the condition of the warehouse variant is
            ' used.
            If Me.Armazem = "<-->" Then
                If Principal.CondiçãoMateriaisMestreArtigos <> "" Then
                    Me.Condição = "AND Art_Fcd.CodArtigo IN (SELECT CodArtigo FROM MestreArtigos " & Principal.CondiçãoMateriaisMestreArtigos & ") "
                    Me.CondImprimir = "AND " & Principal.CondiçãoImpMateriaisMestreArtigos & " "
                    Me.FiltroFornecedoresArtigo = Principal.FMateriaisMestreArtigos
                End If
            Else
                If Principal.CondiçãoMateriaisArmazem <> "" Then
                    Me.Condição = "AND Art_Fcd.CodArtigo IN (SELECT Artigos.CodArtigo FROM (Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) " & Principal.CondiçãoMateriaisArmazem & ") "
                    Me.CondImprimir = "AND " & Principal.CondiçãoImpMateriaisArmazem & " "
                    Me.FiltroFornecedoresArtigo = Principal.FMateriaisArmazem
                End If

            End If
        End If

        ' These two variables are reused by every text criterion: one holds the SQL search form,
        ' the other the print form.
        Dim CadeiaCaracteresImpressora As String
        Dim CadeiaCaracteresPesquisa As String

        ' The Tag is synced first in case the field was never left: a typed code with no Tag
        ' becomes the Tag, and empty text clears it. The filter uses the code in Tag, while the
        ' summary shows Text.
        If Me.CodClasse.Enabled Then
            If String.IsNullOrEmpty(CStr(CodClasse.Tag)) And Not String.IsNullOrEmpty(CodClasse.Text) Then
                Me.CodClasse.Tag = CodClasse.Text
            ElseIf String.IsNullOrEmpty(CodClasse.Text) Then
                Me.CodClasse.Tag = CodClasse.Text
            End If
            If Not (String.IsNullOrEmpty(CStr(CodClasse.Tag))) Then
                Condição &= "AND MestreArtigos.CodClasse = '" & Funções.FixString(CStr(CodClasse.Tag)) & "' "
                CondImprimir &= "AND {MestreArtigos.CodClasse} = '" & Funções.FixString(CStr(CodClasse.Tag)) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F0168") & " " & Me.CodClasse.Text
            End If
        End If

        ' Same sync and filter as for the class, applied to the family code.
        If Me.CodFamilia.Enabled Then
            If String.IsNullOrEmpty(CStr(CodFamilia.Tag)) And Not String.IsNullOrEmpty(CodFamilia.Text) Then
                Me.CodFamilia.Tag = CodFamilia.Text
            ElseIf String.IsNullOrEmpty(CodFamilia.Text) Then
                Me.CodFamilia.Tag = CodFamilia.Text
            End If
            If Not (String.IsNullOrEmpty(CStr(CodFamilia.Tag))) Then
                Condição &= "AND MestreArtigos.CodFamLia = '" & Funções.FixString(CStr(CodFamilia.Tag)) & "' "
                CondImprimir &= "AND {MestreArtigos.CodFamLia} = '" & Funções.FixString(CStr(CodFamilia.Tag)) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F0169") & " " & Me.CodFamilia.Text
            End If
        End If

        ' Same sync and filter as for the class, applied to the subfamily code.
        If Me.CodSubFamilia.Enabled Then
            If String.IsNullOrEmpty(CStr(CodSubFamilia.Tag)) And Not String.IsNullOrEmpty(CodSubFamilia.Text) Then
                Me.CodSubFamilia.Tag = CodSubFamilia.Text
            ElseIf String.IsNullOrEmpty(CodSubFamilia.Text) Then
                Me.CodSubFamilia.Tag = CodSubFamilia.Text
            End If
            If Not (String.IsNullOrEmpty(CStr(CodSubFamilia.Tag))) Then
                Condição = Condição & "AND MestreArtigos.CodSubFml = '" & Funções.FixString(CStr(CodSubFamilia.Tag)) & "' "
                CondImprimir = CondImprimir & "AND {MestreArtigos.CodSubFml} = '" & Funções.FixString(CStr(CodSubFamilia.Tag)) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F0170") & " " & Me.CodSubFamilia.Text
            End If
        End If

        ' Empty text adds nothing. A non-empty value is transformed separately for SQL and for the
        ' print formula, then quoted with FixString.
        If Me.CodArtigo.Enabled Then
            If Me.CodArtigo.Text <> String.Empty Then
                CadeiaCaracteresImpressora = Funções.ValidarTextoImpressão(CodArtigo.Text)
                CadeiaCaracteresPesquisa = Funções.ValidarTextoPesquisa(Me.CodArtigo.Text)
                Condição = Condição & "AND Art_Fcd.CodArtigo LIKE '" & Funções.FixString(CadeiaCaracteresPesquisa) & "' "
                CondImprimir = CondImprimir & "AND {Art_Fcd.CodArtigo} LIKE '" & Funções.FixString(CadeiaCaracteresImpressora) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F0171") & " " & Me.CodArtigo.Text
            End If
        End If

        ' Filters on the structured code. The prefix placed here by CarregarMestreArtigos also
        ' takes part in the search.
        If Me.CodEstruturado.Enabled Then
            If Me.CodEstruturado.Text <> String.Empty Then
                CadeiaCaracteresImpressora = Funções.ValidarTextoImpressão(CodEstruturado.Text)
                CadeiaCaracteresPesquisa = Funções.ValidarTextoPesquisa(CodEstruturado.Text)
                Condição = Condição & "AND MestreArtigos.CodArtMww LIKE '" & Funções.FixString(CadeiaCaracteresPesquisa) & "' "
                CondImprimir = CondImprimir & "AND {MestreArtigos.CodArtMww} LIKE '" & Funções.FixString(CadeiaCaracteresImpressora) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F2021") & " " & Me.CodEstruturado.Text
            End If
        End If

        If Me.CodFabricante.Enabled Then
            If Me.CodFabricante.Text <> String.Empty Then
                CadeiaCaracteresImpressora = Funções.ValidarTextoImpressão(CodFabricante.Text)
                CadeiaCaracteresPesquisa = Funções.ValidarTextoPesquisa(Me.CodFabricante.Text)
                Condição = Condição & "AND MestreArtigos.CodFabArt LIKE '" & Funções.FixString(CadeiaCaracteresPesquisa) & "' "
                CondImprimir = CondImprimir & "AND {MestreArtigos.CodFabArt} LIKE '" & Funções.FixString(CadeiaCaracteresImpressora) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F0172") & " " & Me.CodFabricante.Text
            End If
        End If

        If Me.CodExterno.Enabled Then
            If Me.CodExterno.Text <> String.Empty Then
                CadeiaCaracteresImpressora = Funções.ValidarTextoImpressão(CodExterno.Text)
                CadeiaCaracteresPesquisa = Funções.ValidarTextoPesquisa(Me.CodExterno.Text)
                Condição = Condição & "AND MestreArtigos.CodExtArt LIKE '" & Funções.FixString(CadeiaCaracteresPesquisa) & "' "
                CondImprimir = CondImprimir & "AND {MestreArtigos.CodExtArt} LIKE '" & Funções.FixString(CadeiaCaracteresImpressora) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F2022") & " " & Me.CodExterno.Text
            End If
        End If

        If Me.DscArtigo.Enabled Then
            If Me.DscArtigo.Text <> String.Empty Then
                CadeiaCaracteresImpressora = Funções.ValidarTextoImpressão(DscArtigo.Text)
                CadeiaCaracteresPesquisa = Funções.ValidarTextoPesquisa(Me.DscArtigo.Text)
                Condição = Condição & "AND MestreArtigos.DscArtigo LIKE '" & Funções.FixString(CadeiaCaracteresPesquisa) & "' "
                CondImprimir = CondImprimir & "AND {MestreArtigos.DscArtigo} LIKE '" & Funções.FixString(CadeiaCaracteresImpressora) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F0174") & " " & Me.DscArtigo.Text
            End If
        End If

        If Me.UndArtigo.Enabled Then
            If Me.UndArtigo.Text <> String.Empty Then
                CadeiaCaracteresImpressora = Funções.ValidarTextoImpressão(UndArtigo.Text)
                CadeiaCaracteresPesquisa = Funções.ValidarTextoPesquisa(Me.UndArtigo.Text)
                Condição = Condição & "AND MestreArtigos.UndArtigo LIKE '" & Funções.FixString(CadeiaCaracteresPesquisa) & "' "
                CondImprimir = CondImprimir & "AND {MestreArtigos.UndArtigo} LIKE '" & Funções.FixString(CadeiaCaracteresImpressora) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F0173") & " " & Me.UndArtigo.Text
            End If
        End If

        ' The location criterion applies only in FornecedoresArtigo mode. It goes through an
        ' Artigos subquery, so articles with a matching location row in any warehouse pass.
        If Me.Localizacao.Enabled AndAlso Me.Localizacao.Text <> String.Empty AndAlso Me.Tag = "FornecedoresArtigo" Then
            CadeiaCaracteresImpressora = Funções.ValidarTextoImpressão(Localizacao.Text)
            CadeiaCaracteresPesquisa = Funções.ValidarTextoPesquisa(Me.Localizacao.Text)
            Condição = Condição & "AND Art_Fcd.CodArtigo IN (SELECT CodArtigo FROM Artigos WHERE LocLzcArt LIKE '" & Funções.FixString(CadeiaCaracteresPesquisa) & "') "
            CondImprimir = CondImprimir & "AND {Artigos.LocLzcArt} LIKE '" & Funções.FixString(CadeiaCaracteresImpressora) & "' "
            FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F2143") & " " & Me.Localizacao.Text
        End If

        ' An article passes when its stock and minimum are both present, the minimum is non-zero
        ' and the stock is at or below it, in the warehouse given by Armazem. Example: stock 3 and
        ' minimum 5 pass. A minimum of 0 never passes.
        If Me.CBArtigosMinimo.Enabled AndAlso Me.CBArtigosMinimo.Checked Then
            Condição = Condição & "AND Art_Fcd.CodArtigo IN (SELECT CodArtigo FROM Artigos WHERE (Not SldExsArt IS NULL AND Not SitMinArt IS NULL AND SitMinArt <> 0 AND SldExsArt <= SitMinArt AND CodArmaze = '" & Funções.FixString(Me.Armazem) & "')) "
            CondImprimir = CondImprimir & "AND (Not IsNull({Artigos.SldExsArt}) AND Not IsNull({Artigos.SitMinArt}) AND {Artigos.SitMinArt} <> 0 AND {Artigos.SldExsArt} <= {Artigos.SitMinArt} AND {Artigos.CodArmaze} = '" & Funções.FixString(Me.Armazem) & "') "
            FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F2177")
        End If

        ' The supplier list adds a Forneced subquery. Its print condition is appended as given,
        ' with no "AND " added here, so any joining text comes from SelFornecedor itself.
        If Me.CBListaFornecedores.Checked Then
            If Principal.SelFornecedor.CondEntidade <> "" Then
                Condição = Condição & "AND Art_Fcd.CodForNcd IN (SELECT CodForNcd FROM Forneced " & Principal.SelFornecedor.CondEntidade & ") "
                CondImprimir = CondImprimir & Principal.SelFornecedor.CondImprimir & " "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Principal.SelFornecedor.FiltroEntidade
            End If
        End If

        ' Supplier code criterion on the link table. The name, place and country criteria that
        ' follow filter on Forneced columns, so the caller's query must include Forneced.
        If Me.CodFornecedor.Enabled Then
            If Me.CodFornecedor.Text <> String.Empty Then
                CadeiaCaracteresImpressora = Funções.ValidarTextoImpressão(CodFornecedor.Text)
                CadeiaCaracteresPesquisa = Funções.ValidarTextoPesquisa(Me.CodFornecedor.Text)
                Condição = Condição & "AND Art_Fcd.CodForNcd LIKE '" & Funções.FixString(CadeiaCaracteresPesquisa) & "' "
                CondImprimir = CondImprimir & "AND {Art_Fcd.CodForNcd} LIKE '" & Funções.FixString(CadeiaCaracteresImpressora) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F0390") & " " & Me.CodFornecedor.Text
            End If
        End If

        If Me.NomeAbreviado.Enabled Then
            If Me.NomeAbreviado.Text <> String.Empty Then
                CadeiaCaracteresImpressora = Funções.ValidarTextoImpressão(NomeAbreviado.Text)
                CadeiaCaracteresPesquisa = Funções.ValidarTextoPesquisa(Me.NomeAbreviado.Text)
                Condição = Condição & "AND Forneced.NomFtsFcd LIKE '" & Funções.FixString(CadeiaCaracteresPesquisa) & "' "
                CondImprimir = CondImprimir & "AND {Forneced.NomFtsFcd} LIKE '" & Funções.FixString(CadeiaCaracteresImpressora) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F0411") & " " & Me.NomeAbreviado.Text
            End If
        End If

        If Me.Local.Enabled Then
            If Me.Local.Text <> String.Empty Then
                CadeiaCaracteresImpressora = Funções.ValidarTextoImpressão(Local.Text)
                CadeiaCaracteresPesquisa = Funções.ValidarTextoPesquisa(Me.Local.Text)
                Condição = Condição & "AND Forneced.LclForNcd LIKE '" & Funções.FixString(CadeiaCaracteresPesquisa) & "' "
                CondImprimir = CondImprimir & "AND {Forneced.LclForNcd} LIKE '" & Funções.FixString(CadeiaCaracteresImpressora) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F0414") & " " & Me.Local.Text
            End If
        End If

        If Me.Pais.Enabled Then
            If Me.Pais.Text <> String.Empty Then
                CadeiaCaracteresImpressora = Funções.ValidarTextoImpressão(Pais.Text)
                CadeiaCaracteresPesquisa = Funções.ValidarTextoPesquisa(Me.Pais.Text)
                Condição = Condição & "AND Forneced.PasForNcd LIKE '" & Funções.FixString(CadeiaCaracteresPesquisa) & "' "
                CondImprimir = CondImprimir & "AND {Forneced.PasForNcd} LIKE '" & Funções.FixString(CadeiaCaracteresImpressora) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F0415") & " " & Me.Pais.Text
            End If
        End If

        ' Filters on the supplier's own article code and description, both stored in the link
        ' table.
        If Me.CodArtigoFornecedor.Enabled Then
            If Me.CodArtigoFornecedor.Text <> String.Empty Then
                CadeiaCaracteresImpressora = Funções.ValidarTextoImpressão(CodArtigoFornecedor.Text)
                CadeiaCaracteresPesquisa = Funções.ValidarTextoPesquisa(Me.CodArtigoFornecedor.Text)
                Condição = Condição & "AND Art_Fcd.CodArtFcd LIKE '" & Funções.FixString(CadeiaCaracteresPesquisa) & "' "
                CondImprimir = CondImprimir & "AND {Art_Fcd.CodArtFcd} LIKE '" & Funções.FixString(CadeiaCaracteresImpressora) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F2205") & " " & Me.CodArtigoFornecedor.Text
            End If
        End If

        If Me.DscArtigoFornecedor.Enabled Then
            If Me.DscArtigoFornecedor.Text <> String.Empty Then
                CadeiaCaracteresImpressora = Funções.ValidarTextoImpressão(DscArtigoFornecedor.Text)
                CadeiaCaracteresPesquisa = Funções.ValidarTextoPesquisa(Me.DscArtigoFornecedor.Text)
                Condição = Condição & "AND Art_Fcd.DscArtFcd LIKE '" & Funções.FixString(CadeiaCaracteresPesquisa) & "' "
                CondImprimir = CondImprimir & "AND {Art_Fcd.DscArtFcd} LIKE '" & Funções.FixString(CadeiaCaracteresImpressora) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F5081") & " " & Me.DscArtigoFornecedor.Text
            End If
        End If

        ' Sector is an exact match. Empty text and the "<-->" marker add nothing.
        If Me.CodSector.Enabled Then
            If Me.CodSector.Text <> String.Empty And Me.CodSector.Text <> "<-->" Then
                Condição = Condição & "AND Forneced.CodSector = '" & Funções.FixString(CodSector.Text) & "' "
                CondImprimir = CondImprimir & "AND {Forneced.CodSector} = '" & Funções.FixString(CodSector.Text) & "' "
                FiltroFornecedoresArtigo &= If(Me.FiltroFornecedoresArtigo <> "", System.Environment.NewLine, "") & Funções.LoadString("F1790") & " " & Me.CodSector.Text
            End If
        End If

        ' When no criterion produced a summary line, a default text is chosen by mode. With any
        ' other Tag the summary stays empty.
        If Me.FiltroFornecedoresArtigo = "" Then
            If Me.Tag = "ArtigosFornecedor" Then
                Me.FiltroFornecedoresArtigo = Funções.LoadString("F2206")
            ElseIf Me.Tag = "FornecedoresArtigo" Then
                Me.FiltroFornecedoresArtigo = Funções.LoadString("F2207")
            End If
        End If

        ' Closes the dialog with OK. Only this path returns OK, so the outputs are current
        ' whenever the caller sees OK.
        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' Uses the selector form shared through Principal at tree level 1. Nível1 is set only when a
    ''' code exists, otherwise it keeps whatever the shared form held from before. On OK the
    ''' selected node's Tag is the class code.
    ''' </summary>
    Public Sub SeleccionarClasse()
        With Principal.SelNormaMateriais
            .Parametrização = False
            .Nível = 1
            If Me.CodClasse.Tag <> "" Then .Nível1 = CStr(Me.CodClasse.Tag)
            If .ShowDialog = DialogResult.OK Then
                Me.CodClasse.Tag = .TVParam.SelectedNode.Tag
                CarregarMestreArtigos()
            End If
        End With
    End Sub

    ''' <summary>
    ''' At level 2 the selected node is a family, and its parent node carries the class. Both Tags
    ''' are replaced, so picking a family under another class also changes the class.
    ''' </summary>
    Public Sub SeleccionarFamilia()
        With Principal.SelNormaMateriais
            .Parametrização = False
            .Nível = 2
            If Me.CodClasse.Tag <> "" Then .Nível1 = CStr(Me.CodClasse.Tag)
            If Me.CodFamilia.Tag <> "" Then .Nível2 = CStr(Me.CodFamilia.Tag)
            If .ShowDialog = DialogResult.OK Then
                Me.CodClasse.Tag = .TVParam.SelectedNode.Parent.Tag
                Me.CodFamilia.Tag = .TVParam.SelectedNode.Tag
                CarregarMestreArtigos()
            End If
        End With
    End Sub

    ''' <summary>
    ''' On OK the first selected list item's text becomes the sector code. It is not checked again,
    ''' because it comes from the list.
    ''' </summary>
    Public Sub SeleccionarSector()
        With Principal.SelSectores
            .Parametrização = False
            If Me.CodSector.Text <> "" Then .Item = CodSector.Text
            If .ShowDialog = DialogResult.OK Then
                Me.CodSector.Text = .LVParam.SelectedItems(0).Text
            End If
        End With
    End Sub

    ''' <summary>
    ''' At level 3 the selected node is a subfamily, its parent the family and its grandparent the
    ''' class. All three codes are taken from the tree before reloading.
    ''' </summary>
    Public Sub SeleccionarSubFamilia()
        With Principal.SelNormaMateriais
            .Parametrização = False
            .Nível = 3
            If Me.CodClasse.Tag <> "" Then .Nível1 = CStr(Me.CodClasse.Tag)
            If Me.CodFamilia.Tag <> "" Then .Nível2 = CStr(Me.CodFamilia.Tag)
            If Me.CodSubFamilia.Tag <> "" Then .Nível3 = CStr(Me.CodSubFamilia.Tag)

            If .ShowDialog = DialogResult.OK Then
                Me.CodClasse.Tag = .TVParam.SelectedNode.Parent.Parent.Tag
                Me.CodFamilia.Tag = .TVParam.SelectedNode.Parent.Tag
                Me.CodSubFamilia.Tag = .TVParam.SelectedNode.Tag
                CarregarMestreArtigos()
            End If
        End With
    End Sub

End Class
