' Creates or edits one entry in one of three hierarchical code trees: locations (LocaisObj),
' rubrics (Conta) and systems (Sistemas). The form's Tag string picks the mode. Load lays out the
' controls for that mode and takes the selected node of the matching tree on Principal. In edit
' modes for rubrics and systems it also reads the stored row into the fields and DscParam. OK and
' Aplicar check access and call the matching Incluir or Alterar function. That function runs its
' Validar function, writes to the database, then updates the tree node. Load must run first,
' because every save relies on Node, CodPai and DscParam prepared there.
Imports ObsaRen
Public Class RegNivel

    ''' <summary>
    ''' Funções is used for localized strings, database reads and writes, and access checks.
    ''' LogAudit is used only to compare a system's before and after state in AlterarSistema.
    ''' Propriedades supplies the language, the audit flag and the database engine name. All three
    ''' are built with Principal.Produto when the form is created.
    ''' </summary>
    Private ReadOnly Funções As Functions = New Functions With {.Produto = Principal.Produto}
    Private ReadOnly LogAudit As LogAudit = New LogAudit With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As Properties = New Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Gate for the change handlers, which enable Aplicar only while this is True. Aplicar_Click
    ''' sets it False while it clears the fields after an insert, so that clearing does not enable
    ''' the button again. It sets it back to True afterwards.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Holds one description per language for the current record. AbrirRubrica and AbrirSistema
    ''' fill it from the row, and the ParamIdioma dialog edits it. The Validar functions write the
    ''' visible description into the current language's slot. Every Alterar or Incluir function for
    ''' rubrics and systems writes all slots to the database.
    ''' </summary>
    Private DscParam As DscIdioma = New DscIdioma
    ''' <summary>
    ''' Selects which DscParam slot Descricao shows and edits, using the codes in the existing
    ''' comments (0 EN, 1 ES, 2 PT and so on up to 20 SR). Load replaces the default with
    ''' Propriedades.Idioma. Any value outside 0 to 20 falls through to the PT branches in every
    ''' language switch.
    ''' </summary>
    Private Idioma As Integer = 2  'PT
    ''' <summary>
    ''' The node that was selected in the matching tree when the form loaded. In edit modes it is
    ''' the record itself, and its Tag is the stored full code. In insert modes it is the parent
    ''' under which the new child node is added. Its Tag then becomes CodPai, unless it is the root
    ''' at Level 0.
    ''' </summary>
    Private Node As TreeNode
    ''' <summary>
    ''' Snapshot of the system row as AbrirSistema read it. After a successful update,
    ''' AlterarSistema passes it to LogAudit.CompararSistemas together with LogSistemasDestino,
    ''' which holds the values just written.
    ''' </summary>
    Private LogSistemaOrigem As LogSistemas = New LogSistemas
    Private LogSistemasDestino As LogSistemas = New LogSistemas
    ''' <summary>
    ''' Replaced by Propriedades.RegAlteracoes only in the system edit modes. Its RegAlteracoes flag
    ''' decides whether AlterarSistema runs the audit comparison.
    ''' </summary>
    Private RegAlteracoes As ObsaRen.RegAlteracoes = New ObsaRen.RegAlteracoes
    ''' <summary>
    ''' Full code of the parent record. It is empty when the parent node is the tree root, so the
    ''' record is top level. Codigo_TextChanged uses it as the prefix for CodCompleto. Inserts store
    ''' it as the parent column (CodConPai, CodPaiLoc or CodGraGrp). ActualizarSistemasUtilizador
    ''' copies this parent's owners to a new system.
    ''' </summary>
    Public CodPai As String
    ''' <summary>
    ''' Two-digit level of a new rubric, set only in the rubric insert modes and written to
    ''' NivConta_. For example, a parent node at Level 1 gives (1 + 1).ToString("00") = "02". A
    ''' top-level insert under the root at Level 0 gives "01".
    ''' </summary>
    Public Nível As String

    ''' <summary>
    ''' Sets localized captions, then runs one of six independent Tag blocks. Each block resizes and
    ''' repositions controls, fixes MaxLength, assigns Node, and either loads the existing record
    ''' (edit) or prepares the parent fields (insert). Aplicar is disabled last.
    ''' </summary>
    Private Sub RegNivel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma = Propriedades.Idioma
        With Funções
            LBNivelSuperior.Text = .LoadString("F0465") & ":"
            LBCodCompleto.Text = .LoadString("F0466") & ":"
            LBCodigo.Text = .LoadString("F0181") & ":"
            LBDescricao.Text = .LoadString("F0137") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With
        ' Location edit: hides the status label and the three checkboxes, shrinks GB1 to height
        ' 152, moves the buttons up to Y 168 and the form to height 240. It shifts the form down
        ' 20 pixels. The code is locked because it is the key for the update.
        If Tag = "AlterarLocalizacao" Then
            Text = Funções.LoadString("F4093")
            LBIndisponibilidade.Visible = False
            CBInactivo.Visible = False
            CBRubrica.Visible = False
            CBTRQ.Visible = False
            CBTF.Visible = False
            GB1.Size = New Size(GB1.Width, 152)
            OK.Location = New Point(OK.Location.X, 168)
            Cancelar.Location = New Point(Cancelar.Location.X, 168)
            Aplicar.Location = New Point(Aplicar.Location.X, 168)
            Size = New Size(Width, 240)
            Location = New Point(Location.X, Location.Y + 20)
            ' The MaxLength values cap what can be typed: 20 for location and rubric codes, 50 for
            ' system codes, 80 or 50 for descriptions. The Validar functions check the length of
            ' CodCompleto against the same 20 or 50, because the full code adds the parent prefix
            ' to the typed part.
            Codigo.MaxLength = 20
            Codigo.Enabled = False
            Descricao.MaxLength = 80
            Node = Principal.SelLocalizacoes.TVParam.SelectedNode
        End If
        ' Rubric edit, for the rubric tree or the indicator rubric tree. Only CBRubrica stays
        ' visible, moved to row Y 144, and the group and buttons are laid out for a 260-pixel
        ' form. Node must be assigned before AbrirRubrica, which reads Node.Tag and Node.Parent.
        If Tag = "AlterarRubrica" Or Tag = "AlterarRubIndicador" Then
            Text = Funções.LoadString("F0054")
            LBIndisponibilidade.Visible = False
            CBInactivo.Visible = False
            CBRubrica.Location = New Point(146, 144)
            CBRubrica.Text = Funções.LoadString("F0527")
            CBTRQ.Visible = False
            CBTF.Visible = False
            GB1.Size = New Size(354, 172)
            OK.Location = New Point(127, 188)
            Cancelar.Location = New Point(208, 188)
            Aplicar.Location = New Point(289, 188)
            Size = New Size(Width, 260)
            Location = New Point(Location.X, Location.Y + 10)
            Codigo.MaxLength = 20
            Codigo.Enabled = False
            Descricao.MaxLength = 50
            If Tag = "AlterarRubrica" Then
                Node = Principal.SelRubricas.TVParam.SelectedNode
            ElseIf Tag = "AlterarRubIndicador" Then
                Node = Principal.SelRubIndicador.TVParam.SelectedNode
            End If
            AbrirRubrica()
        End If
        ' System edit, for the system tree or the indicator system tree. It keeps the status label
        ' and the three checkboxes at the default size, placing CBTRQ and CBTF at rows 144 and
        ' 166. RegAlteracoes is loaded here because only AlterarSistema consults it. Node is set
        ' before AbrirSistema for the same reason as in the rubric block.
        If Tag = "AlterarSistema" Or Tag = "AlterarSistemaIndicador" Then
            RegAlteracoes = Propriedades.RegAlteracoes
            Text = Funções.LoadString("F0528")
            CBInactivo.Text = Funções.LoadString("F0703")
            CBRubrica.Visible = False
            CBTRQ.Location = New Point(150, 144)
            CBTRQ.Text = Funções.LoadString("F1456") & " - " &
                         Funções.LoadString("F1455")
            CBTF.Location = New Point(150, 166)
            CBTF.Text = Funções.LoadString("F1335") & " - " &
                        Funções.LoadString("F1455")
            Codigo.MaxLength = 50
            Codigo.Enabled = False
            Descricao.MaxLength = 50
            If Tag = "AlterarSistema" Then
                Node = Principal.SelSistemas.TVParam.SelectedNode
            ElseIf Tag = "AlterarSistemaIndicador" Then
                Node = Principal.SelSistIndicador.TVParam.SelectedNode
            End If
            AbrirSistema()
        End If
        ' Location insert uses the same layout as location edit, but Codigo stays enabled so a new
        ' code can be typed. The parent fields are not filled here, so CodPai is whatever the
        ' caller assigned to the public field.
        If Tag = "IncluirLocalizacao" Then
            Text = Funções.LoadString("F4093")
            LBIndisponibilidade.Visible = False
            CBInactivo.Visible = False
            CBRubrica.Visible = False
            CBTRQ.Visible = False
            CBTF.Visible = False
            GB1.Size = New Size(GB1.Width, 152)
            OK.Location = New Point(OK.Location.X, 168)
            Cancelar.Location = New Point(Cancelar.Location.X, 168)
            Aplicar.Location = New Point(Aplicar.Location.X, 168)
            Size = New Size(Width, 240)
            Location = New Point(Location.X, Location.Y + 20)
            Codigo.MaxLength = 20
            Descricao.MaxLength = 80
            Node = Principal.SelLocalizacoes.TVParam.SelectedNode
        End If
        If Tag = "IncluirRubrica" Or Tag = "IncluirRubIndicador" Then
            Text = Funções.LoadString("F0530")
            LBIndisponibilidade.Visible = False
            CBInactivo.Visible = False
            CBRubrica.Location = New Point(146, 144)
            CBRubrica.Text = Funções.LoadString("F0527")
            CBTRQ.Visible = False
            CBTF.Visible = False
            GB1.Size = New Size(354, 172)
            OK.Location = New Point(127, 188)
            Cancelar.Location = New Point(208, 188)
            Aplicar.Location = New Point(289, 188)
            Size = New Size(Width, 260)
            Location = New Point(Location.X, Location.Y + 10)
            Codigo.MaxLength = 20
            Descricao.MaxLength = 50
            If Tag = "IncluirRubrica" Then
                Node = Principal.SelRubricas.TVParam.SelectedNode
            ElseIf Tag = "IncluirRubIndicador" Then
                Node = Principal.SelRubIndicador.TVParam.SelectedNode
            End If
            ' For inserts, a root parent (Level 0) leaves NivelSuperior, CodCompleto and CodPai
            ' empty, so the new record is top level. Otherwise the parent's full code comes from
            ' Node.Tag. Example: a parent with Tag "01.02" at Level 2 gives CodPai "01.02",
            ' CodCompleto "01.02" before typing, and Nível "03".
            NivelSuperior.Text = If(Node.Level = 0, "", Node.Text)
            CodCompleto.Text = If(Node.Level = 0, "", Node.Tag)
            CodPai = If(Node.Level = 0, "", Node.Tag)
            Nível = (Node.Level + 1).ToString("00")
        End If
        If Tag = "IncluirSistema" Or Tag = "IncluirSistemaIndicador" Then
            Text = Funções.LoadString("F0531")
            CBInactivo.Text = Funções.LoadString("F0703")
            CBRubrica.Visible = False
            CBTRQ.Location = New Point(150, 144)
            CBTRQ.Text = Funções.LoadString("F1456") & " - " &
                         Funções.LoadString("F1455")
            CBTF.Location = New Point(150, 166)
            CBTF.Text = Funções.LoadString("F1335") & " - " &
                        Funções.LoadString("F1455")
            Codigo.MaxLength = 50
            Descricao.MaxLength = 50
            If Tag = "IncluirSistema" Then
                Node = Principal.SelSistemas.TVParam.SelectedNode
            ElseIf Tag = "IncluirSistemaIndicador" Then
                Node = Principal.SelSistIndicador.TVParam.SelectedNode
            End If
            NivelSuperior.Text = If(Node.Level = 0, "", Node.Text)
            CodCompleto.Text = If(Node.Level = 0, "", Node.Tag)
            CodPai = If(Node.Level = 0, "", Node.Tag)
            ' A new system starts with the status label in SeaGreen with the F1293 text. These are
            ' the colour and text AbrirSistema uses when IndSistem is false or null.
            ' AlterarSistema reads this colour later to choose the node icon.
            LBIndisponibilidade.BackColor = Color.SeaGreen
            LBIndisponibilidade.Text = Funções.LoadString("F1293").ToUpper
        End If
        ' Must come after the mode blocks. Setting Codigo and Descricao text above runs the
        ' TextChanged handlers, and with Alterar True they enable Aplicar. Disabling it here means
        ' the button lights up only after a real user change.
        Aplicar.Enabled = False
    End Sub

    ''' <summary>
    ''' Saves without closing the dialog. Each Tag group checks access for its permission code, then
    ''' calls its save function. An edit that succeeds just disables Aplicar. An insert that
    ''' succeeds clears the inputs so another child can be added under the same parent Node.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        If Tag = "AlterarLocalizacao" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ204", True) Then
                If AlterarLocalizacao() Then Aplicar.Enabled = False
            End If
        End If
        If Tag = "AlterarRubrica" Or Tag = "AlterarRubIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ501", True) Then
                If AlterarRubrica() Then Aplicar.Enabled = False
            End If
        End If
        If Tag = "AlterarSistema" Or Tag = "AlterarSistemaIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ101", True) Then
                If AlterarSistema() Then Aplicar.Enabled = False
            End If
        End If
        If Tag = "IncluirLocalizacao" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ204", True) Then
                If IncluirLocalizacao() Then
                    ' Alterar is turned off while the fields are cleared so the TextChanged
                    ' handlers leave Aplicar disabled. Clearing Codigo still runs
                    ' Codigo_TextChanged, which resets CodCompleto to CodPai, ready for the next
                    ' code.
                    Alterar = False
                    Codigo.Text = ""
                    Descricao.Text = ""
                    Codigo.Focus()
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
        If Tag = "IncluirRubrica" Or Tag = "IncluirRubIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ501", True) Then
                If IncluirRubrica() Then
                    Alterar = False
                    Codigo.Text = ""
                    Descricao.Text = ""
                    ' Only the rubric insert resets CBRubrica. The system insert below keeps
                    ' CBInactivo, CBTRQ and CBTF as they were, so the next system inherits those
                    ' choices.
                    CBRubrica.Checked = False
                    Codigo.Focus()
                    ' A fresh DscParam keeps the previous record's per-language descriptions from
                    ' being saved with the next insert. Location inserts need no reset because
                    ' they save only Descricao.Text.
                    DscParam = New DscIdioma
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
        If Tag = "IncluirSistema" Or Tag = "IncluirSistemaIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ101", True) Then
                If IncluirSistema() Then
                    Alterar = False
                    Codigo.Text = ""
                    Descricao.Text = ""
                    Codigo.Focus()
                    DscParam = New DscIdioma
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Assigning DialogResult on a modal form closes it. Nothing is written, and saves already made
    ''' through Aplicar remain in place.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Shared Paint handler for the two read-only display controls, NivelSuperior and CodCompleto.
    ''' The rectangle is one pixel smaller than the control so the right and bottom border lines
    ''' fall inside the drawable area. sender is an untyped Object, so width and height are resolved
    ''' late at run time.
    ''' </summary>
    Private Sub CodCompleto_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles NivelSuperior.Paint, CodCompleto.Paint
        Dim rectangle As Rectangle = New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, rectangle)
        e.Dispose
    End Sub

    ''' <summary>
    ''' Selecting all text on focus means typing replaces the value. The Validar functions call
    ''' Codigo.Focus or Descricao.Focus after a failed check, so the rejected text is highlighted
    ''' for retyping.
    ''' </summary>
    Private Sub Codigo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Codigo.GotFocus,
                                                                                             Descricao.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' The dot is the level separator in full codes (Codigo_TextChanged joins CodPai and Codigo
    ''' with "."). The keystroke is swallowed by replacing it with Chr(0), so a typed code cannot
    ''' add a level of its own.
    ''' </summary>
    Private Sub Codigo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Codigo.KeyPress
        If e.KeyChar = "." Then e.KeyChar = Chr(0)
    End Sub

    ''' <summary>
    ''' Rebuilds CodCompleto on every change, and enables Aplicar when Alterar allows it. Examples:
    ''' CodPai "01" with Codigo "03" gives "01.03"; an empty CodPai with "03" gives "03"; an empty
    ''' Codigo gives just "01". A CodPai of Nothing compares equal to String.Empty in VB, so it
    ''' takes the middle branch.
    ''' </summary>
    Private Sub Codigo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Codigo.TextChanged
        If Alterar Then Aplicar.Enabled = True
        If Codigo.Text = "" Then
            CodCompleto.Text = CodPai
        ElseIf CodPai = String.Empty Then
            CodCompleto.Text = Codigo.Text
        Else
            CodCompleto.Text = CodPai & "." & Codigo.Text
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+T in the description opens ParamIdioma to edit every language, but only in rubric and
    ''' system modes; location modes ignore it. In insert modes the typed text is first stored in
    ''' the current language's slot so the dialog shows it. After OK, Descricao shows that
    ''' language's text, falling back to PT when empty, and Aplicar is enabled.
    ''' </summary>
    Private Sub Descricao_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Descricao.KeyDown
        If e.Control = True And e.KeyCode = Keys.T Then
            If Tag = "AlterarRubrica" Or Tag = "AlterarRubIndicador" Or Tag = "IncluirRubrica" Or
               Tag = "IncluirRubIndicador" Then
                If Tag = "IncluirRubrica" Or Tag = "IncluirRubIndicador" Then
                    If Idioma = 0 Then
                        DscParam.DescricaoEN = Descricao.Text.Trim
                    ElseIf Idioma = 1 Then
                        DscParam.DescricaoES = Descricao.Text.Trim
                    ElseIf Idioma = 2 Then
                        DscParam.DescricaoPT = Descricao.Text.Trim
                    ElseIf Idioma = 3 Then
                        DscParam.DescricaoRO = Descricao.Text.Trim
                    ElseIf Idioma = 4 Then
                        DscParam.DescricaoFR = Descricao.Text.Trim
                    ElseIf Idioma = 5 Then
                        DscParam.DescricaoBR = Descricao.Text.Trim
                    ElseIf Idioma = 6 Then
                        DscParam.DescricaoRU = Descricao.Text.Trim
                    ElseIf Idioma = 7 Then
                        DscParam.DescricaoVN = Descricao.Text.Trim
                    ElseIf Idioma = 8 Then
                        DscParam.DescricaoIT = Descricao.Text.Trim
                    ElseIf Idioma = 9 Then
                        DscParam.DescricaoCZ = Descricao.Text.Trim
                    ElseIf Idioma = 10 Then
                        DscParam.DescricaoPL = Descricao.Text.Trim
                    ElseIf Idioma = 11 Then
                        DscParam.DescricaoNO = Descricao.Text.Trim
                    ElseIf Idioma = 12 Then
                        DscParam.DescricaoTH = Descricao.Text.Trim
                    ElseIf Idioma = 13 Then
                        DscParam.DescricaoDE = Descricao.Text.Trim
                    ElseIf Idioma = 14 Then
                        DscParam.DescricaoCN = Descricao.Text.Trim
                    ElseIf Idioma = 15 Then
                        DscParam.DescricaoSA = Descricao.Text.Trim
                    ElseIf Idioma = 16 Then
                        DscParam.DescricaoNL = Descricao.Text.Trim
                    ElseIf Idioma = 17 Then
                        DscParam.DescricaoHU = Descricao.Text.Trim
                    ElseIf Idioma = 18 Then
                        DscParam.DescricaoHR = Descricao.Text.Trim
                    ElseIf Idioma = 19 Then
                        DscParam.DescricaoBA = Descricao.Text.Trim
                    ElseIf Idioma = 20 Then
                        DscParam.DescricaoSR = Descricao.Text.Trim
                    Else
                        DscParam.DescricaoPT = Descricao.Text.Trim
                    End If
                End If
                ' The dialog receives the current DscParam and the "Rubricas" tag. On OK, DscParam
                ' is taken back from the dialog, so the next save writes whatever was entered
                ' there for every language.
                Dim ParamIdioma As ParamIdioma = New ParamIdioma With {.Tag = "Rubricas", .DscParam = DscParam}
                If ParamIdioma.ShowDialog = DialogResult.OK Then
                    DscParam = ParamIdioma.DscParam
                    ' Display fallback example: with Idioma 4, DescricaoFR "" and DescricaoPT
                    ' "Bomba", Descricao shows "Bomba". Idioma 2 shows PT directly, with no
                    ' fallback needed.
                    If Idioma = 0 Then
                        Descricao.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                    ElseIf Idioma = 1 Then
                        Descricao.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                    ElseIf Idioma = 2 Then
                        Descricao.Text = DscParam.DescricaoPT
                    ElseIf Idioma = 3 Then
                        Descricao.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                    ElseIf Idioma = 4 Then
                        Descricao.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                    ElseIf Idioma = 5 Then
                        Descricao.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                    ElseIf Idioma = 6 Then
                        Descricao.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                    ElseIf Idioma = 7 Then
                        Descricao.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                    ElseIf Idioma = 8 Then
                        Descricao.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                    ElseIf Idioma = 9 Then
                        Descricao.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                    ElseIf Idioma = 10 Then
                        Descricao.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                    ElseIf Idioma = 11 Then
                        Descricao.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                    ElseIf Idioma = 12 Then
                        Descricao.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                    ElseIf Idioma = 13 Then
                        Descricao.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                    ElseIf Idioma = 14 Then
                        Descricao.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                    ElseIf Idioma = 15 Then
                        Descricao.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                    ElseIf Idioma = 16 Then
                        Descricao.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                    ElseIf Idioma = 17 Then
                        Descricao.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                    ElseIf Idioma = 18 Then
                        Descricao.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                    ElseIf Idioma = 19 Then
                        Descricao.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                    ElseIf Idioma = 20 Then
                        Descricao.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                    Else
                        Descricao.Text = DscParam.DescricaoPT
                    End If
                    ' Enabled directly, not through Alterar, because the dialog can change
                    ' languages other than the one shown. Descricao's text may then be unchanged,
                    ' and its TextChanged handler would not fire.
                    Aplicar.Enabled = True
                End If
            ElseIf Tag.ToString.StartsWith("AlterarSistema") = True Or
               Tag.ToString.StartsWith("IncluirSistema") = True Then
                ' StartsWith matches both the plain and the Indicador system Tags, such as
                ' "IncluirSistema" and "IncluirSistemaIndicador". The system branch is otherwise
                ' the same as the rubric branch above, except that ParamIdioma gets the "Sistemas"
                ' tag.
                If Tag.ToString.StartsWith("IncluirSistema") = True Then
                    If Idioma = 0 Then
                        DscParam.DescricaoEN = Descricao.Text.Trim
                    ElseIf Idioma = 1 Then
                        DscParam.DescricaoES = Descricao.Text.Trim
                    ElseIf Idioma = 2 Then
                        DscParam.DescricaoPT = Descricao.Text.Trim
                    ElseIf Idioma = 3 Then
                        DscParam.DescricaoRO = Descricao.Text.Trim
                    ElseIf Idioma = 4 Then
                        DscParam.DescricaoFR = Descricao.Text.Trim
                    ElseIf Idioma = 5 Then
                        DscParam.DescricaoBR = Descricao.Text.Trim
                    ElseIf Idioma = 6 Then
                        DscParam.DescricaoRU = Descricao.Text.Trim
                    ElseIf Idioma = 7 Then
                        DscParam.DescricaoVN = Descricao.Text.Trim
                    ElseIf Idioma = 8 Then
                        DscParam.DescricaoIT = Descricao.Text.Trim
                    ElseIf Idioma = 9 Then
                        DscParam.DescricaoCZ = Descricao.Text.Trim
                    ElseIf Idioma = 10 Then
                        DscParam.DescricaoPL = Descricao.Text.Trim
                    ElseIf Idioma = 11 Then
                        DscParam.DescricaoNO = Descricao.Text.Trim
                    ElseIf Idioma = 12 Then
                        DscParam.DescricaoTH = Descricao.Text.Trim
                    ElseIf Idioma = 13 Then
                        DscParam.DescricaoDE = Descricao.Text.Trim
                    ElseIf Idioma = 14 Then
                        DscParam.DescricaoCN = Descricao.Text.Trim
                    ElseIf Idioma = 15 Then
                        DscParam.DescricaoSA = Descricao.Text.Trim
                    ElseIf Idioma = 16 Then
                        DscParam.DescricaoNL = Descricao.Text.Trim
                    ElseIf Idioma = 17 Then
                        DscParam.DescricaoHU = Descricao.Text.Trim
                    ElseIf Idioma = 18 Then
                        DscParam.DescricaoHR = Descricao.Text.Trim
                    ElseIf Idioma = 19 Then
                        DscParam.DescricaoBA = Descricao.Text.Trim
                    ElseIf Idioma = 20 Then
                        DscParam.DescricaoSR = Descricao.Text.Trim
                    Else
                        DscParam.DescricaoPT = Descricao.Text.Trim
                    End If
                End If
                Dim ParamIdioma As New ParamIdioma With {.Tag = "Sistemas", .DscParam = DscParam}
                If ParamIdioma.ShowDialog = DialogResult.OK Then
                    DscParam = ParamIdioma.DscParam
                    If Idioma = 0 Then
                        Descricao.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                    ElseIf Idioma = 1 Then
                        Descricao.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                    ElseIf Idioma = 2 Then
                        Descricao.Text = DscParam.DescricaoPT
                    ElseIf Idioma = 3 Then
                        Descricao.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                    ElseIf Idioma = 4 Then
                        Descricao.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                    ElseIf Idioma = 5 Then
                        Descricao.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                    ElseIf Idioma = 6 Then
                        Descricao.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                    ElseIf Idioma = 7 Then
                        Descricao.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                    ElseIf Idioma = 8 Then
                        Descricao.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                    ElseIf Idioma = 9 Then
                        Descricao.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                    ElseIf Idioma = 10 Then
                        Descricao.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                    ElseIf Idioma = 11 Then
                        Descricao.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                    ElseIf Idioma = 12 Then
                        Descricao.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                    ElseIf Idioma = 13 Then
                        Descricao.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                    ElseIf Idioma = 14 Then
                        Descricao.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                    ElseIf Idioma = 15 Then
                        Descricao.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                    ElseIf Idioma = 16 Then
                        Descricao.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                    ElseIf Idioma = 17 Then
                        Descricao.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                    ElseIf Idioma = 18 Then
                        Descricao.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                    ElseIf Idioma = 19 Then
                        Descricao.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                    ElseIf Idioma = 20 Then
                        Descricao.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                    Else
                        Descricao.Text = DscParam.DescricaoPT
                    End If
                    Aplicar.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Common change handler for the description and all four checkboxes. Any edit enables Aplicar
    ''' unless Alterar is False during a programmatic reset.
    ''' </summary>
    Private Sub Descricao_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Descricao.TextChanged, CBInactivo.CheckedChanged,
                                                                                                          CBRubrica.CheckedChanged, CBTF.CheckedChanged,
                                                                                                          CBTRQ.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Same dispatch as Aplicar_Click, but a successful save sets DialogResult to OK, which closes
    ''' the form. A failed access check, validation or database write leaves the form open with the
    ''' user's input intact. The Tag values of the six groups do not overlap, so at most one save
    ''' runs.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If Tag = "AlterarLocalizacao" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ204", True) Then
                If AlterarLocalizacao() Then DialogResult = DialogResult.OK
            End If
        End If
        If Tag = "AlterarRubrica" Or Tag = "AlterarRubIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ501", True) Then
                If AlterarRubrica() Then DialogResult = DialogResult.OK
            End If
        End If
        If Tag = "AlterarSistema" Or Tag = "AlterarSistemaIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ101", True) Then
                If AlterarSistema() Then DialogResult = DialogResult.OK
            End If
        End If
        If Tag = "IncluirLocalizacao" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ204", True) Then
                If IncluirLocalizacao() Then DialogResult = DialogResult.OK
            End If
        End If
        If Tag = "IncluirRubrica" Or Tag = "IncluirRubIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ501", True) Then
                If IncluirRubrica() Then DialogResult = DialogResult.OK
            End If
        End If
        If Tag = "IncluirSistema" Or Tag = "IncluirSistemaIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ101", True) Then
                If IncluirSistema() Then DialogResult = DialogResult.OK
            End If
        End If
    End Sub
#Region "Rubricas"
    ''' <summary>
    ''' Loads the Conta row whose CodConta_ equals Node.Tag into the form. DscConta_ is the PT
    ''' description and the other columns are suffixed by language. If the query returns no table or
    ''' no row, the fields stay as Load left them. Any exception while filling is shown in the Erro
    ''' form with its message.
    ''' </summary>
    Public Sub AbrirRubrica()
        Dim Qy As String = String.Empty
        Qy = "SELECT DscConta_, DscContaBA, DscContaBR, DscContaCN, DscContaCZ, DscContaDE, DscContaEN, " &
             "DscContaES, DscContaFR, DscContaHR, DscContaHU, DscContaIT, DscContaNL, DscContaNO, " &
             "DscContaPL, DscContaRO, DscContaRU, DscContaSA, DscContaSR, DscContaTH, DscContaVN, " &
             "FlgGestao " &
             "FROM Conta " &
             "WHERE CodConta_ = '" & Funções.FixString(Node.Tag) & "'"
        Using Ds As DataSet = Funções.BDSelect(Qy)
            If Ds.Tables.Count <> 0 Then
                If Ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        With Ds.Tables(0).Rows(0)
                            ' Setting Codigo runs Codigo_TextChanged, which overwrites CodCompleto
                            ' from the partial state. CodCompleto is therefore assigned again
                            ' straight after, set to the stored full code in Node.Tag.
                            Codigo.Text = Node.Tag
                            CodCompleto.Text = Node.Tag
                            ' A parent at Level 0 is the tree root, so the record is top level and
                            ' CodPai and NivelSuperior are empty. This matches how IncluirRubrica
                            ' stored CodConPai when the record was created under the root.
                            CodPai = If(Node.Parent.Level <> 0, Node.Parent.Tag, "")
                            NivelSuperior.Text = If(Node.Parent.Level <> 0, Node.Parent.Text, "")
                            ' Every language column is copied into DscParam, with null turned into
                            ' "". The later saves write all 21 slots back, so untouched languages
                            ' keep their stored values.
                            DscParam.DescricaoBA = If(Not .IsNull("DscContaBA"), .Item("DscContaBA"), "")
                            DscParam.DescricaoBR = If(Not .IsNull("DscContaBR"), .Item("DscContaBR"), "")
                            DscParam.DescricaoCN = If(Not .IsNull("DscContaCN"), .Item("DscContaCN"), "")
                            DscParam.DescricaoCZ = If(Not .IsNull("DscContaCZ"), .Item("DscContaCZ"), "")
                            DscParam.DescricaoDE = If(Not .IsNull("DscContaDE"), .Item("DscContaDE"), "")
                            DscParam.DescricaoEN = If(Not .IsNull("DscContaEN"), .Item("DscContaEN"), "")
                            DscParam.DescricaoES = If(Not .IsNull("DscContaES"), .Item("DscContaES"), "")
                            DscParam.DescricaoFR = If(Not .IsNull("DscContaFR"), .Item("DscContaFR"), "")
                            DscParam.DescricaoHR = If(Not .IsNull("DscContaHR"), .Item("DscContaHR"), "")
                            DscParam.DescricaoHU = If(Not .IsNull("DscContaHU"), .Item("DscContaHU"), "")
                            DscParam.DescricaoIT = If(Not .IsNull("DscContaIT"), .Item("DscContaIT"), "")
                            DscParam.DescricaoNL = If(Not .IsNull("DscContaNL"), .Item("DscContaNL"), "")
                            DscParam.DescricaoNO = If(Not .IsNull("DscContaNO"), .Item("DscContaNO"), "")
                            DscParam.DescricaoPL = If(Not .IsNull("DscContaPL"), .Item("DscContaPL"), "")
                            DscParam.DescricaoPT = If(Not .IsNull("DscConta_"), .Item("DscConta_"), "")
                            DscParam.DescricaoRO = If(Not .IsNull("DscContaRO"), .Item("DscContaRO"), "")
                            DscParam.DescricaoRU = If(Not .IsNull("DscContaRU"), .Item("DscContaRU"), "")
                            DscParam.DescricaoSA = If(Not .IsNull("DscContaSA"), .Item("DscContaSA"), "")
                            DscParam.DescricaoSR = If(Not .IsNull("DscContaSR"), .Item("DscContaSR"), "")
                            DscParam.DescricaoTH = If(Not .IsNull("DscContaTH"), .Item("DscContaTH"), "")
                            DscParam.DescricaoVN = If(Not .IsNull("DscContaVN"), .Item("DscContaVN"), "")
                            If Idioma = 0 Then  'EN
                                Descricao.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                            ElseIf Idioma = 1 Then  'ES
                                Descricao.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                            ElseIf Idioma = 2 Then  'PT
                                Descricao.Text = DscParam.DescricaoPT
                            ElseIf Idioma = 3 Then  'RO
                                Descricao.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                            ElseIf Idioma = 4 Then  'FR
                                Descricao.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                            ElseIf Idioma = 5 Then  'BR
                                Descricao.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                            ElseIf Idioma = 6 Then  'RU
                                Descricao.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                            ElseIf Idioma = 7 Then  'VN
                                Descricao.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                            ElseIf Idioma = 8 Then  'IT
                                Descricao.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                            ElseIf Idioma = 9 Then  'CZ
                                Descricao.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                            ElseIf Idioma = 10 Then  'PL
                                Descricao.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                            ElseIf Idioma = 11 Then  'NO
                                Descricao.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                            ElseIf Idioma = 12 Then  'TH
                                Descricao.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                            ElseIf Idioma = 13 Then  'DE
                                Descricao.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                            ElseIf Idioma = 14 Then  'CN
                                Descricao.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                            ElseIf Idioma = 15 Then  'SA
                                Descricao.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                            ElseIf Idioma = 16 Then  'NL
                                Descricao.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                            ElseIf Idioma = 17 Then  'HU
                                Descricao.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                            ElseIf Idioma = 18 Then  'HR
                                Descricao.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                            ElseIf Idioma = 19 Then  'BA
                                Descricao.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                            ElseIf Idioma = 20 Then  'SR
                                Descricao.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                            Else
                                Descricao.Text = DscParam.DescricaoPT
                            End If
                            ' CBRubrica is checked only when FlgGestao is "S" in any letter case.
                            ' Null or any other value leaves it unchecked. AlterarRubrica writes
                            ' it back as "S" or "N" and colours the node from it.
                            CBRubrica.Checked = (Not .IsNull("FlgGestao") AndAlso .Item("FlgGestao").ToString.ToUpper = "S")
                        End With
                    Catch ex As Exception
                        Dim Frm As New Erro With {.Produto = Principal.Produto}
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try
                End If
            End If
            ' Clears the tables before the Using block disposes the DataSet. Every query block in
            ' this class follows the same pattern.
            Ds.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Rewrites all descriptions and FlgGestao of the rubric keyed by Codigo.Text, which
    ''' AbrirRubrica set to the full code. ValidarDadosRubrica runs first. Besides checking, it
    ''' writes Descricao into the current language slot, so the array below carries the edit. It
    ''' returns True only when the update succeeds.
    ''' </summary>
    Public Function AlterarRubrica() As Boolean
        If ValidarDadosRubrica() = True Then
            ' New Param(21) allocates 22 elements, indexes 0 to 21: 21 description columns plus
            ' FlgGestao. Adding a column means raising the bound as well as filling the new index.
            Dim Campos() As Functions.Param = New Functions.Param(21) {}
            Campos(00).Campo = "DscContaBA"
            Campos(00).Tipo = DbType.String
            Campos(00).Valor = DscParam.DescricaoBA
            Campos(01).Campo = "DscContaBR"
            Campos(01).Tipo = DbType.String
            Campos(01).Valor = DscParam.DescricaoBR
            Campos(02).Campo = "DscContaCN"
            Campos(02).Tipo = DbType.String
            Campos(02).Valor = DscParam.DescricaoCN
            Campos(03).Campo = "DscContaCZ"
            Campos(03).Tipo = DbType.String
            Campos(03).Valor = DscParam.DescricaoCZ
            Campos(04).Campo = "DscContaDE"
            Campos(04).Tipo = DbType.String
            Campos(04).Valor = DscParam.DescricaoDE
            Campos(05).Campo = "DscContaEN"
            Campos(05).Tipo = DbType.String
            Campos(05).Valor = DscParam.DescricaoEN
            Campos(06).Campo = "DscContaES"
            Campos(06).Tipo = DbType.String
            Campos(06).Valor = DscParam.DescricaoES
            Campos(07).Campo = "DscContaFR"
            Campos(07).Tipo = DbType.String
            Campos(07).Valor = DscParam.DescricaoFR
            Campos(08).Campo = "DscContaHR"
            Campos(08).Tipo = DbType.String
            Campos(08).Valor = DscParam.DescricaoHR
            Campos(09).Campo = "DscContaHU"
            Campos(09).Tipo = DbType.String
            Campos(09).Valor = DscParam.DescricaoHU
            Campos(10).Campo = "DscContaIT"
            Campos(10).Tipo = DbType.String
            Campos(10).Valor = DscParam.DescricaoIT
            Campos(11).Campo = "DscContaNL"
            Campos(11).Tipo = DbType.String
            Campos(11).Valor = DscParam.DescricaoNL
            Campos(12).Campo = "DscContaNO"
            Campos(12).Tipo = DbType.String
            Campos(12).Valor = DscParam.DescricaoNO
            Campos(13).Campo = "DscContaPL"
            Campos(13).Tipo = DbType.String
            Campos(13).Valor = DscParam.DescricaoPL
            Campos(14).Campo = "DscConta_"
            Campos(14).Tipo = DbType.String
            Campos(14).Valor = DscParam.DescricaoPT
            Campos(15).Campo = "DscContaRO"
            Campos(15).Tipo = DbType.String
            Campos(15).Valor = DscParam.DescricaoRO
            Campos(16).Campo = "DscContaRU"
            Campos(16).Tipo = DbType.String
            Campos(16).Valor = DscParam.DescricaoRU
            Campos(17).Campo = "DscContaSA"
            Campos(17).Tipo = DbType.String
            Campos(17).Valor = DscParam.DescricaoSA
            Campos(18).Campo = "DscContaSR"
            Campos(18).Tipo = DbType.String
            Campos(18).Valor = DscParam.DescricaoSR
            Campos(19).Campo = "DscContaTH"
            Campos(19).Tipo = DbType.String
            Campos(19).Valor = DscParam.DescricaoTH
            Campos(20).Campo = "DscContaVN"
            Campos(20).Tipo = DbType.String
            Campos(20).Valor = DscParam.DescricaoVN
            Campos(21).Campo = "FlgGestao"
            Campos(21).Tipo = DbType.String
            Campos(21).Valor = If(CBRubrica.Checked, "S", "N")
            'Actualizar registo na BD
            If Funções.BDActualizar("Conta",
                                    Campos,
                                    "CodConta_ = '" & Funções.FixString(Codigo.Text) & "'") = True Then
                ' The node caption format "code - description" matches the captions of nodes added
                ' by the insert functions. In the rubric tree an unchecked CBRubrica paints the
                ' node in ARGB (255, 248, 34, 61). In the indicator rubric tree the node is always
                ' black.
                Node.Text = Codigo.Text & " - " & Descricao.Text.Trim
                If Tag = "AlterarRubrica" Then
                    Node.ForeColor = If(CBRubrica.Checked, Color.Black, Color.FromArgb(255, 248, 34, 61))
                ElseIf Tag = "AlterarRubIndicador" Then
                    Node.ForeColor = Color.Black
                End If
                ' Each successful save in this class sets Principal.RegAlterado to True.
                Principal.RegAlterado = True
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts a new Conta row and adds its node under Node. ValidarDadosRubrica has already
    ''' rejected an existing CodConta_ and filled PT if it was empty. Columns 0 to 24 add the key,
    ''' NivConta_ from Nível and CodConPai from CodPai to the 22 columns used by AlterarRubrica.
    ''' </summary>
    Public Function IncluirRubrica() As Boolean
        If ValidarDadosRubrica() = True Then
            Dim Campos() As Functions.Param = New Functions.Param(24) {}
            Campos(00).Campo = "CodConta_"
            Campos(00).Tipo = DbType.String
            Campos(00).Valor = CodCompleto.Text
            Campos(01).Campo = "DscContaBA"
            Campos(01).Tipo = DbType.String
            Campos(01).Valor = DscParam.DescricaoBA
            Campos(02).Campo = "DscContaBR"
            Campos(02).Tipo = DbType.String
            Campos(02).Valor = DscParam.DescricaoBR
            Campos(03).Campo = "DscContaCN"
            Campos(03).Tipo = DbType.String
            Campos(03).Valor = DscParam.DescricaoCN
            Campos(04).Campo = "DscContaCZ"
            Campos(04).Tipo = DbType.String
            Campos(04).Valor = DscParam.DescricaoCZ
            Campos(05).Campo = "DscContaDE"
            Campos(05).Tipo = DbType.String
            Campos(05).Valor = DscParam.DescricaoDE
            Campos(06).Campo = "DscContaEN"
            Campos(06).Tipo = DbType.String
            Campos(06).Valor = DscParam.DescricaoEN
            Campos(07).Campo = "DscContaES"
            Campos(07).Tipo = DbType.String
            Campos(07).Valor = DscParam.DescricaoES
            Campos(08).Campo = "DscContaFR"
            Campos(08).Tipo = DbType.String
            Campos(08).Valor = DscParam.DescricaoFR
            Campos(09).Campo = "DscContaHR"
            Campos(09).Tipo = DbType.String
            Campos(09).Valor = DscParam.DescricaoHR
            Campos(10).Campo = "DscContaHU"
            Campos(10).Tipo = DbType.String
            Campos(10).Valor = DscParam.DescricaoHU
            Campos(11).Campo = "DscContaIT"
            Campos(11).Tipo = DbType.String
            Campos(11).Valor = DscParam.DescricaoIT
            Campos(12).Campo = "DscContaNL"
            Campos(12).Tipo = DbType.String
            Campos(12).Valor = DscParam.DescricaoNL
            Campos(13).Campo = "DscContaNO"
            Campos(13).Tipo = DbType.String
            Campos(13).Valor = DscParam.DescricaoNO
            Campos(14).Campo = "DscContaPL"
            Campos(14).Tipo = DbType.String
            Campos(14).Valor = DscParam.DescricaoPL
            Campos(15).Campo = "DscConta_"
            Campos(15).Tipo = DbType.String
            Campos(15).Valor = DscParam.DescricaoPT
            Campos(16).Campo = "DscContaRO"
            Campos(16).Tipo = DbType.String
            Campos(16).Valor = DscParam.DescricaoRO
            Campos(17).Campo = "DscContaRU"
            Campos(17).Tipo = DbType.String
            Campos(17).Valor = DscParam.DescricaoRU
            Campos(18).Campo = "DscContaSA"
            Campos(18).Tipo = DbType.String
            Campos(18).Valor = DscParam.DescricaoSA
            Campos(19).Campo = "DscContaSR"
            Campos(19).Tipo = DbType.String
            Campos(19).Valor = DscParam.DescricaoSR
            Campos(20).Campo = "DscContaTH"
            Campos(20).Tipo = DbType.String
            Campos(20).Valor = DscParam.DescricaoTH
            Campos(21).Campo = "DscContaVN"
            Campos(21).Tipo = DbType.String
            Campos(21).Valor = DscParam.DescricaoVN
            Campos(22).Campo = "FlgGestao"
            Campos(22).Tipo = DbType.String
            Campos(22).Valor = If(CBRubrica.Checked, "S", "N")
            Campos(23).Campo = "NivConta_"
            Campos(23).Tipo = DbType.String
            Campos(23).Valor = Nível
            Campos(24).Campo = "CodConPai"
            Campos(24).Tipo = DbType.String
            Campos(24).Valor = CodPai
            If Funções.BDInserir("Conta", Campos) = True Then
                ' The new node uses the full code as Tag, like nodes that AbrirRubrica can later
                ' reopen, and image index 5. Its colour follows the same FlgGestao rule as
                ' AlterarRubrica.
                Dim NewNode As New TreeNode With {
                    .Tag = CodCompleto.Text.Trim,
                    .Text = CodCompleto.Text.Trim & " - " & Descricao.Text.Trim,
                    .ImageIndex = 5,
                    .SelectedImageIndex = 5
                }
                If Tag = "IncluirRubrica" Then
                    NewNode.ForeColor = If(CBRubrica.Checked, Color.Black, Color.FromArgb(255, 248, 34, 61))
                ElseIf Tag = "IncluirRubIndicador" Then
                    NewNode.ForeColor = Color.Black
                End If
                ' After adding the child, the parent is expanded, the new code is stored in
                ' Param1.N1, and the matching tree is sorted. Selection returns to Node, so a
                ' repeated Apply insert keeps the same parent. Nível, CodPai and the existence
                ' check then stay valid for the next entry.
                Node.Nodes.Add(NewNode)
                Node.Expand()
                Param1.N1 = CodCompleto.Text.Trim
                If Tag = "IncluirRubrica" Then
                    Principal.SelRubricas.TVParam.Sort()
                    Principal.SelRubricas.TVParam.SelectedNode = Node
                ElseIf Tag = "IncluirRubIndicador" Then
                    Principal.SelRubIndicador.TVParam.Sort()
                    Principal.SelRubIndicador.TVParam.SelectedNode = Node
                End If
                Principal.RegAlterado = True
                Return True
            End If
        End If
        Return False
    End Function
#End Region
#Region "Sistemas"
    ''' <summary>
    ''' Loads the Sistemas row for Node.Tag, like AbrirRubrica. It also copies every value into
    ''' LogSistemaOrigem for the audit comparison and reads IndSistem, FlgActivo, FlgIndTrq and
    ''' FlgIndTfc. The snapshot is created with its code before the query, so it exists even if no
    ''' row is found.
    ''' </summary>
    Public Sub AbrirSistema()
        Dim Qy As String = String.Empty
        LogSistemaOrigem = New LogSistemas With {.CodSistem = Node.Tag}
        Qy = "SELECT DscSistem, DscSistemBA, DscSistemBR, DscSistemCN, DscSistemCZ, DscSistemDE, DscSistemEN, " &
             "DscSistemES, DscSistemFR, DscSistemHR, DscSistemHU, DscSistemIT, DscSistemNL, DscSistemNO, " &
             "DscSistemPL, DscSistemRO, DscSistemRU, DscSistemSA, DscSistemSR, DscSistemTH, DscSistemVN, " &
             "IndSistem, FlgActivo, FlgIndTrq, FlgIndTfc " &
             "FROM Sistemas " &
             "WHERE CodSistem = '" & Funções.FixString(Node.Tag) & "'"
        Using Ds As DataSet = Funções.BDSelect(Qy)
            If Ds.Tables.Count <> 0 Then
                If Ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        With Ds.Tables(0).Rows(0)
                            Codigo.Text = Node.Tag
                            CodCompleto.Text = Node.Tag
                            CodPai = If(Node.Parent.Level <> 0, Node.Parent.Tag, "")
                            NivelSuperior.Text = If(Node.Parent.Level <> 0, Node.Parent.Text, "")
                            DscParam.DescricaoBA = If(Not .IsNull("DscSistemBA"), .Item("DscSistemBA"), "")
                            LogSistemaOrigem.DscSistemBA = If(Not .IsNull("DscSistemBA"), .Item("DscSistemBA"), "")
                            DscParam.DescricaoBR = If(Not .IsNull("DscSistemBR"), .Item("DscSistemBR"), "")
                            LogSistemaOrigem.DscSistemBR = If(Not .IsNull("DscSistemBR"), .Item("DscSistemBR"), "")
                            DscParam.DescricaoCN = If(Not .IsNull("DscSistemCN"), .Item("DscSistemCN"), "")
                            LogSistemaOrigem.DscSistemCN = If(Not .IsNull("DscSistemCN"), .Item("DscSistemCN"), "")
                            DscParam.DescricaoCZ = If(Not .IsNull("DscSistemCZ"), .Item("DscSistemCZ"), "")
                            LogSistemaOrigem.DscSistemCZ = If(Not .IsNull("DscSistemCZ"), .Item("DscSistemCZ"), "")
                            DscParam.DescricaoDE = If(Not .IsNull("DscSistemDE"), .Item("DscSistemDE"), "")
                            LogSistemaOrigem.DscSistemDE = If(Not .IsNull("DscSistemDE"), .Item("DscSistemDE"), "")
                            DscParam.DescricaoEN = If(Not .IsNull("DscSistemEN"), .Item("DscSistemEN"), "")
                            LogSistemaOrigem.DscSistemEN = If(Not .IsNull("DscSistemEN"), .Item("DscSistemEN"), "")
                            DscParam.DescricaoES = If(Not .IsNull("DscSistemES"), .Item("DscSistemES"), "")
                            LogSistemaOrigem.DscSistemES = If(Not .IsNull("DscSistemES"), .Item("DscSistemES"), "")
                            DscParam.DescricaoFR = If(Not .IsNull("DscSistemFR"), .Item("DscSistemFR"), "")
                            LogSistemaOrigem.DscSistemFR = If(Not .IsNull("DscSistemFR"), .Item("DscSistemFR"), "")
                            DscParam.DescricaoHR = If(Not .IsNull("DscSistemHR"), .Item("DscSistemHR"), "")
                            LogSistemaOrigem.DscSistemHR = If(Not .IsNull("DscSistemHR"), .Item("DscSistemHR"), "")
                            DscParam.DescricaoHU = If(Not .IsNull("DscSistemHU"), .Item("DscSistemHU"), "")
                            LogSistemaOrigem.DscSistemHU = If(Not .IsNull("DscSistemHU"), .Item("DscSistemHU"), "")
                            DscParam.DescricaoIT = If(Not .IsNull("DscSistemIT"), .Item("DscSistemIT"), "")
                            LogSistemaOrigem.DscSistemIT = If(Not .IsNull("DscSistemIT"), .Item("DscSistemIT"), "")
                            DscParam.DescricaoNL = If(Not .IsNull("DscSistemNL"), .Item("DscSistemNL"), "")
                            LogSistemaOrigem.DscSistemNL = If(Not .IsNull("DscSistemNL"), .Item("DscSistemNL"), "")
                            DscParam.DescricaoNO = If(Not .IsNull("DscSistemNO"), .Item("DscSistemNO"), "")
                            LogSistemaOrigem.DscSistemNO = If(Not .IsNull("DscSistemNO"), .Item("DscSistemNO"), "")
                            DscParam.DescricaoPL = If(Not .IsNull("DscSistemPL"), .Item("DscSistemPL"), "")
                            LogSistemaOrigem.DscSistemPL = If(Not .IsNull("DscSistemPL"), .Item("DscSistemPL"), "")
                            ' DscSistem, with no language suffix, is the PT description, just as
                            ' DscConta_ is for rubrics.
                            DscParam.DescricaoPT = If(Not .IsNull("DscSistem"), .Item("DscSistem"), "")
                            LogSistemaOrigem.DscSistem = If(Not .IsNull("DscSistem"), .Item("DscSistem"), "")
                            DscParam.DescricaoRO = If(Not .IsNull("DscSistemRO"), .Item("DscSistemRO"), "")
                            LogSistemaOrigem.DscSistemRO = If(Not .IsNull("DscSistemRO"), .Item("DscSistemRO"), "")
                            DscParam.DescricaoRU = If(Not .IsNull("DscSistemRU"), .Item("DscSistemRU"), "")
                            LogSistemaOrigem.DscSistemRU = If(Not .IsNull("DscSistemRU"), .Item("DscSistemRU"), "")
                            DscParam.DescricaoSA = If(Not .IsNull("DscSistemSA"), .Item("DscSistemSA"), "")
                            LogSistemaOrigem.DscSistemSA = If(Not .IsNull("DscSistemSA"), .Item("DscSistemSA"), "")
                            DscParam.DescricaoSR = If(Not .IsNull("DscSistemSR"), .Item("DscSistemSR"), "")
                            LogSistemaOrigem.DscSistemSR = If(Not .IsNull("DscSistemSR"), .Item("DscSistemSR"), "")
                            DscParam.DescricaoTH = If(Not .IsNull("DscSistemTH"), .Item("DscSistemTH"), "")
                            LogSistemaOrigem.DscSistemTH = If(Not .IsNull("DscSistemTH"), .Item("DscSistemTH"), "")
                            DscParam.DescricaoVN = If(Not .IsNull("DscSistemVN"), .Item("DscSistemVN"), "")
                            LogSistemaOrigem.DscSistemVN = If(Not .IsNull("DscSistemVN"), .Item("DscSistemVN"), "")
                            If Idioma = 0 Then  'EN
                                Descricao.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                            ElseIf Idioma = 1 Then  'ES
                                Descricao.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                            ElseIf Idioma = 2 Then  'PT
                                Descricao.Text = DscParam.DescricaoPT
                            ElseIf Idioma = 3 Then  'RO
                                Descricao.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                            ElseIf Idioma = 4 Then  'FR
                                Descricao.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                            ElseIf Idioma = 5 Then  'BR
                                Descricao.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                            ElseIf Idioma = 6 Then  'RU
                                Descricao.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                            ElseIf Idioma = 7 Then  'VN
                                Descricao.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                            ElseIf Idioma = 8 Then  'IT
                                Descricao.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                            ElseIf Idioma = 9 Then  'CZ
                                Descricao.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                            ElseIf Idioma = 10 Then  'PL
                                Descricao.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                            ElseIf Idioma = 11 Then  'NO
                                Descricao.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                            ElseIf Idioma = 12 Then  'TH
                                Descricao.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                            ElseIf Idioma = 13 Then  'DE
                                Descricao.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                            ElseIf Idioma = 14 Then  'CN
                                Descricao.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                            ElseIf Idioma = 15 Then  'SA
                                Descricao.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                            ElseIf Idioma = 16 Then  'NL
                                Descricao.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                            ElseIf Idioma = 17 Then  'HU
                                Descricao.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                            ElseIf Idioma = 18 Then  'HR
                                Descricao.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                            ElseIf Idioma = 19 Then  'BA
                                Descricao.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                            ElseIf Idioma = 20 Then  'SR
                                Descricao.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                            Else
                                Descricao.Text = DscParam.DescricaoPT
                            End If
                            ' IndSistem true gives a Brown label with the F1256 text; false or
                            ' null gives SeaGreen with F1293. The label colour also acts as state:
                            ' AlterarSistema tests for Brown to pick icon 6 for the node.
                            LBIndisponibilidade.BackColor = If(Not .IsNull("IndSistem") AndAlso CBool(.Item("IndSistem")) = True, Color.Brown, Color.SeaGreen)
                            LBIndisponibilidade.Text = Funções.LoadString(If(Not .IsNull("IndSistem") AndAlso CBool(.Item("IndSistem")) = True, "F1256", "F1293")).ToUpper
                            ' CBInactivo is the inverse of FlgActivo, and a null FlgActivo leaves
                            ' it unchecked. The CBTRQ and CBTF checkboxes mirror their flags
                            ' directly, with null treated as False.
                            CBInactivo.Checked = (Not .IsNull("FlgActivo") AndAlso Not CBool(.Item("FlgActivo")))
                            LogSistemaOrigem.FlgActivo = If(Not .IsNull("FlgActivo"), .Item("FlgActivo"), False)
                            CBTRQ.Checked = If(Not .IsNull("FlgIndTrq"), .Item("FlgIndTrq"), False)
                            LogSistemaOrigem.FlgIndTrq = If(Not .IsNull("FlgIndTrq"), .Item("FlgIndTrq"), False)
                            CBTF.Checked = If(Not .IsNull("FlgIndTfc"), .Item("FlgIndTfc"), False)
                            LogSistemaOrigem.FlgIndTfc = If(Not .IsNull("FlgIndTfc"), .Item("FlgIndTfc"), False)
                        End With
                    Catch ex As Exception
                        Dim Frm As New Erro With {.Produto = Principal.Produto}
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try
                End If
            End If
            Ds.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Cascades an inactivation down a system's subtree. It is called from AlterarSistema only when
    ''' the edited node has children and CBInactivo is checked. It first sets FlgActivo on every row
    ''' matching the ToChildTree pattern built from Codigo plus ".". It then rereads those rows and
    ''' updates each matching tree node's colour and icon.
    ''' </summary>
    Public Sub ActualizarSistemasInactivos()
        Dim Campos() As Functions.Param = New Functions.Param(0) {}
        Campos(0).Campo = "FlgActivo"
        Campos(0).Tipo = DbType.Boolean
        Campos(0).Valor = Not CBInactivo.Checked
        'Actualizar registo(s) na BD
        If Funções.BDActualizar("Sistemas",
                                Campos,
                                "CodSistem LIKE '" & (Funções.FixString(Codigo.Text & ".")).ToChildTree & "'") = True Then
            ' CodGraGrp is each row's parent code, the same column IncluirSistema fills from
            ' CodPai. The per-row loop below walks it upward within this result set.
            Using Ds As DataSet = Funções.BDSelect("SELECT CodSistem, CodGraGrp, IndSistem " &
                                                   "FROM Sistemas " &
                                                   "WHERE CodSistem LIKE '" & (Funções.FixString(Codigo.Text & ".")).ToChildTree & "'")
                If Ds.Tables.Count <> 0 Then
                    Try
                        For Each DrwSistema As DataRow In Ds.Tables(0).Rows
                            ' Builds the chain of codes from a descendant row up to the edited
                            ' system's direct child, following CodGraGrp until the parent equals
                            ' Codigo. Example: editing "A", the row "A.B.C" with parent "A.B"
                            ' gives ["A.B.C", "A.B"]. After reversing it becomes ["A.B", "A.B.C"].
                            Dim PathObject As New List(Of String)
                            If Not DrwSistema.IsNull("CodSistem") AndAlso DrwSistema.Item("CodSistem") <> "" Then
                                PathObject.Add(DrwSistema.Item("CodSistem"))
                                If Not DrwSistema.IsNull("CodGraGrp") AndAlso DrwSistema.Item("CodGraGrp") <> Codigo.Text.Trim Then
                                    Dim DrwSist() As DataRow = Ds.Tables(0).Select("CodSistem = '" &
                                                                                    Funções.FixString(DrwSistema.Item("CodGraGrp")) & "'")
                                    If DrwSist.Length <> 0 AndAlso Not DrwSist(0).IsNull("CodSistem") AndAlso
                                       DrwSist(0).Item("CodSistem") <> "" Then
                                        PathObject.Add(DrwSist(0).Item("CodSistem"))
                                        Do While DrwSist.Length <> 0 AndAlso
                                                 (Not DrwSist(0).IsNull("CodGraGrp") AndAlso DrwSist(0).Item("CodGraGrp") <> Codigo.Text.Trim)
                                            DrwSist = Ds.Tables(0).Select("CodSistem = '" &
                                                                           Funções.FixString(DrwSist(0).Item("CodGraGrp")) & "'")
                                            If Not DrwSist(0).IsNull("CodSistem") AndAlso DrwSist(0).Item("CodSistem") <> "" Then
                                                PathObject.Add(DrwSist(0).Item("CodSistem"))
                                            End If
                                        Loop
                                    End If
                                End If
                                PathObject.Reverse()
                                ' Descends from Node one level per path entry, choosing the child
                                ' whose Tag equals that code. Every node reached on the way is
                                ' restyled with this row's state, not only the last one. Gray with
                                ' icon 44 marks an inactive system, 6 an unavailable one, and 5
                                ' the rest.
                                Dim NodeSistema As TreeNode = Node
                                For Each Nd As String In PathObject
                                    If NodeSistema IsNot Nothing Then
                                        NodeSistema = NodeSistema.Nodes.
                                                            Cast(Of TreeNode).
                                                            FirstOrDefault(Function(X) X.Tag = Nd)
                                        If NodeSistema IsNot Nothing Then
                                            NodeSistema.ForeColor = If(CBInactivo.Checked, Color.Gray, Color.Black)
                                            If CBInactivo.Checked Then
                                                'Sistema inactivo
                                                NodeSistema.ImageIndex = 44
                                                NodeSistema.SelectedImageIndex = 44
                                            ElseIf Not DrwSistema.IsNull("IndSistem") AndAlso CBool(DrwSistema.Item("IndSistem")) Then
                                                'Sistema não disponivel
                                                NodeSistema.ImageIndex = 6
                                                NodeSistema.SelectedImageIndex = 6
                                            Else
                                                'Sistema disponivel
                                                NodeSistema.ImageIndex = 5
                                                NodeSistema.SelectedImageIndex = 5
                                            End If
                                        End If
                                    End If
                                Next Nd
                            End If
                        Next DrwSistema
                    Catch ex As Exception

                    End Try
                End If
                Ds.Clear()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Gives a newly inserted system the same owners as its parent. For each non-empty CodFunCnr in
    ''' SistemasFunc for CodPai, it inserts a row for CodCompleto with FlgActivo False. The single
    ''' Campos array is fully overwritten on each iteration before BDInserir. Exceptions are shown
    ''' in the Erro form.
    ''' </summary>
    Public Sub ActualizarSistemasUtilizador()
        Dim Campos() As Functions.Param = New Functions.Param(2) {}
        'Selecionar proprietário do sistema
        Using Ds As DataSet = Funções.BDSelect("SELECT CodFunCnr " &
                                               "FROM SistemasFunc " &
                                               "WHERE CodSistem = '" & Funções.FixString(CodPai) & "'")
            If Ds.Tables.Count <> 0 Then
                Try
                    For Each Drw As DataRow In Ds.Tables(0).Rows
                        If Not Drw.IsNull("CodFunCnr") AndAlso Drw.Item("CodFunCnr") <> "" Then
                            Campos(0).Campo = "CodFunCnr"
                            Campos(0).Tipo = DbType.String
                            Campos(0).Valor = Drw.Item("CodFunCnr")
                            Campos(1).Campo = "CodSistem"
                            Campos(1).Tipo = DbType.String
                            Campos(1).Valor = CodCompleto.Text
                            Campos(2).Campo = "FlgActivo"
                            Campos(2).Tipo = DbType.Boolean
                            Campos(2).Valor = False
                            Funções.BDInserir("SistemasFunc",
                                              Campos)
                        End If
                    Next Drw
                Catch ex As Exception
                    Dim Frm As New Erro With {.Produto = Principal.Produto}
                    Frm.CodErro.Text = ex.Message
                    Frm.ShowDialog()
                End Try
            End If
            Ds.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Updates only DscLocObj for the LocaisObj row keyed by Codigo.Text, after
    ''' ValidarDadosLocalizacao. On success the node caption becomes "code - description" with the
    ''' trimmed text. Note that the untrimmed Descricao.Text is what gets stored.
    ''' </summary>
    Public Function AlterarLocalizacao() As Boolean
        If ValidarDadosLocalizacao() = True Then
            Dim Campos() As Functions.Param = New Functions.Param(0) {}
            Campos(0).Campo = "DscLocObj"
            Campos(0).Tipo = DbType.String
            Campos(0).Valor = Descricao.Text
            If Funções.BDActualizar("LocaisObj",
                                    Campos,
                                    "CodLocObj = '" & Funções.FixString(Codigo.Text) & "'") = True Then
                Node.Text = Codigo.Text & " - " & Descricao.Text.Trim
                Principal.RegAlterado = True
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Rewrites all descriptions and the three flags of the system keyed by Codigo.Text. Each value
    ''' is mirrored into LogSistemasDestino for the audit comparison against LogSistemaOrigem.
    ''' BDActualizar also receives Principal.Utilizador. It returns True only when the update
    ''' succeeds.
    ''' </summary>
    Public Function AlterarSistema() As Boolean
        If ValidarDadosSistema() = True Then
            ' New Param(23) gives 24 elements: 21 description columns, then FlgActivo, FlgIndTrq
            ' and FlgIndTfc.
            Dim Campos() As Functions.Param = New Functions.Param(23) {}
            LogSistemasDestino = New LogSistemas With {.CodSistem = Codigo.Text}
            Campos(00).Campo = "DscSistemBA"
            Campos(00).Tipo = DbType.String
            Campos(00).Valor = DscParam.DescricaoBA
            LogSistemasDestino.DscSistemBA = DscParam.DescricaoBA
            Campos(01).Campo = "DscSistemBR"
            Campos(01).Tipo = DbType.String
            Campos(01).Valor = DscParam.DescricaoBR
            LogSistemasDestino.DscSistemBR = DscParam.DescricaoBR
            Campos(02).Campo = "DscSistemCN"
            Campos(02).Tipo = DbType.String
            Campos(02).Valor = DscParam.DescricaoCN
            LogSistemasDestino.DscSistemCN = DscParam.DescricaoCN
            Campos(03).Campo = "DscSistemCZ"
            Campos(03).Tipo = DbType.String
            Campos(03).Valor = DscParam.DescricaoCZ
            LogSistemasDestino.DscSistemCZ = DscParam.DescricaoCZ
            Campos(04).Campo = "DscSistemDE"
            Campos(04).Tipo = DbType.String
            Campos(04).Valor = DscParam.DescricaoDE
            LogSistemasDestino.DscSistemDE = DscParam.DescricaoDE
            Campos(05).Campo = "DscSistemEN"
            Campos(05).Tipo = DbType.String
            Campos(05).Valor = DscParam.DescricaoEN
            LogSistemasDestino.DscSistemEN = DscParam.DescricaoEN
            Campos(06).Campo = "DscSistemES"
            Campos(06).Tipo = DbType.String
            Campos(06).Valor = DscParam.DescricaoES
            LogSistemasDestino.DscSistemES = DscParam.DescricaoES
            Campos(07).Campo = "DscSistemFR"
            Campos(07).Tipo = DbType.String
            Campos(07).Valor = DscParam.DescricaoFR
            LogSistemasDestino.DscSistemFR = DscParam.DescricaoFR
            Campos(08).Campo = "DscSistemHR"
            Campos(08).Tipo = DbType.String
            Campos(08).Valor = DscParam.DescricaoHR
            LogSistemasDestino.DscSistemHR = DscParam.DescricaoHR
            Campos(09).Campo = "DscSistemHU"
            Campos(09).Tipo = DbType.String
            Campos(09).Valor = DscParam.DescricaoHU
            LogSistemasDestino.DscSistemHU = DscParam.DescricaoHU
            Campos(10).Campo = "DscSistemIT"
            Campos(10).Tipo = DbType.String
            Campos(10).Valor = DscParam.DescricaoIT
            LogSistemasDestino.DscSistemIT = DscParam.DescricaoIT
            Campos(11).Campo = "DscSistemNL"
            Campos(11).Tipo = DbType.String
            Campos(11).Valor = DscParam.DescricaoNL
            LogSistemasDestino.DscSistemNL = DscParam.DescricaoNL
            Campos(12).Campo = "DscSistemNO"
            Campos(12).Tipo = DbType.String
            Campos(12).Valor = DscParam.DescricaoNO
            LogSistemasDestino.DscSistemNO = DscParam.DescricaoNO
            Campos(13).Campo = "DscSistemPL"
            Campos(13).Tipo = DbType.String
            Campos(13).Valor = DscParam.DescricaoPL
            LogSistemasDestino.DscSistemPL = DscParam.DescricaoPL
            Campos(14).Campo = "DscSistem"
            Campos(14).Tipo = DbType.String
            Campos(14).Valor = DscParam.DescricaoPT
            LogSistemasDestino.DscSistem = DscParam.DescricaoPT
            Campos(15).Campo = "DscSistemRO"
            Campos(15).Tipo = DbType.String
            Campos(15).Valor = DscParam.DescricaoRO
            LogSistemasDestino.DscSistemRO = DscParam.DescricaoRO
            Campos(16).Campo = "DscSistemRU"
            Campos(16).Tipo = DbType.String
            Campos(16).Valor = DscParam.DescricaoRU
            LogSistemasDestino.DscSistemRU = DscParam.DescricaoRU
            Campos(17).Campo = "DscSistemSA"
            Campos(17).Tipo = DbType.String
            Campos(17).Valor = DscParam.DescricaoSA
            LogSistemasDestino.DscSistemSA = DscParam.DescricaoSA
            Campos(18).Campo = "DscSistemSR"
            Campos(18).Tipo = DbType.String
            Campos(18).Valor = DscParam.DescricaoSR
            LogSistemasDestino.DscSistemSR = DscParam.DescricaoSR
            Campos(19).Campo = "DscSistemTH"
            Campos(19).Tipo = DbType.String
            Campos(19).Valor = DscParam.DescricaoTH
            LogSistemasDestino.DscSistemTH = DscParam.DescricaoTH
            Campos(20).Campo = "DscSistemVN"
            Campos(20).Tipo = DbType.String
            Campos(20).Valor = DscParam.DescricaoVN
            LogSistemasDestino.DscSistemVN = DscParam.DescricaoVN
            Campos(21).Campo = "FlgActivo"
            Campos(21).Tipo = DbType.Boolean
            ' The database keeps an active flag while the form shows an inactive checkbox, so the
            ' value is inverted here. An unchecked box is stored as FlgActivo True.
            Campos(21).Valor = Not CBInactivo.Checked
            LogSistemasDestino.FlgActivo = Not CBInactivo.Checked
            Campos(22).Campo = "FlgIndTrq"
            Campos(22).Tipo = DbType.Boolean
            Campos(22).Valor = CBTRQ.Checked
            LogSistemasDestino.FlgIndTrq = CBTRQ.Checked
            Campos(23).Campo = "FlgIndTfc"
            Campos(23).Tipo = DbType.Boolean
            Campos(23).Valor = CBTF.Checked
            LogSistemasDestino.FlgIndTfc = CBTF.Checked
            'Actualizar registo na BD
            If Funções.BDActualizar("Sistemas",
                                    Campos,
                                    "CodSistem = '" & Funções.FixString(Codigo.Text) & "'",
                                    Principal.Utilizador) = True Then
                ' The audit comparison runs after the database update succeeds and only when the
                ' RegAlteracoes flag is on. A failed update therefore logs nothing.
                If RegAlteracoes.RegAlteracoes Then LogAudit.CompararSistemas(LogSistemaOrigem, LogSistemasDestino)
                Node.Text = Codigo.Text & " - " & Descricao.Text.Trim
                Node.ForeColor = If(CBInactivo.Checked, Color.Gray, Color.Black)
                ' Icon priority: inactive first (gray, icon 44), then unavailable as shown by the
                ' Brown label from AbrirSistema (icon 6), otherwise icon 5.
                If CBInactivo.Checked = True Then
                    'Sistema inactivo
                    Node.ImageIndex = 44
                    Node.SelectedImageIndex = 44
                ElseIf LBIndisponibilidade.BackColor = Color.Brown Then
                    'Sistema não disponível
                    Node.ImageIndex = 6
                    Node.SelectedImageIndex = 6
                Else
                    'Sistema disponível
                    Node.ImageIndex = 5
                    Node.SelectedImageIndex = 5
                End If
                ' The cascade runs only when inactivating a node that has children. Reactivating a
                ' parent leaves its descendants' FlgActivo and icons unchanged.
                If Node.Nodes.Count <> 0 And CBInactivo.Checked Then ActualizarSistemasInactivos()
                Principal.RegAlterado = True
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts a LocaisObj row with CodCompleto as code, CodPai as parent and the description. It
    ''' then appends a node with image 5 under Node and sorts the location tree. Selection returns
    ''' to Node. Duplicate codes are rejected earlier by ValidarDadosLocalizacao.
    ''' </summary>
    Public Function IncluirLocalizacao() As Boolean
        If ValidarDadosLocalizacao() = True Then
            Dim Campos() As Functions.Param = New Functions.Param(2) {}
            Campos(0).Campo = "CodLocObj"
            Campos(0).Tipo = DbType.String
            Campos(0).Valor = CodCompleto.Text
            Campos(1).Campo = "CodPaiLoc"
            Campos(1).Tipo = DbType.String
            Campos(1).Valor = CodPai
            Campos(2).Campo = "DscLocObj"
            Campos(2).Tipo = DbType.String
            Campos(2).Valor = Descricao.Text
            If Funções.BDInserir("LocaisObj", Campos) = True Then
                Node.Nodes.Add(New TreeNode With {.Tag = CodCompleto.Text.Trim,
                                                  .Text = CodCompleto.Text.Trim & " - " & Descricao.Text.Trim,
                                                  .ImageIndex = 5,
                                                  .SelectedImageIndex = 5})
                Node.Expand()
                Param1.N1 = CodCompleto.Text.Trim
                Principal.SelLocalizacoes.TVParam.Sort()
                Principal.SelLocalizacoes.TVParam.SelectedNode = Node
                Principal.RegAlterado = True
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts a Sistemas row: CodGraGrp is the parent link that ActualizarSistemasInactivos
    ''' follows, followed by the key, 21 descriptions and the three flags. It passes
    ''' Principal.Utilizador to BDInserir. CriarTempos and the owner copy run only after the insert
    ''' succeeds, and neither affects the returned value.
    ''' </summary>
    Public Function IncluirSistema() As Boolean
        If ValidarDadosSistema() = True Then
            Dim Campos() As Functions.Param = New Functions.Param(25) {}
            Campos(00).Campo = "CodGraGrp"
            Campos(00).Tipo = DbType.String
            Campos(00).Valor = CodPai
            Campos(01).Campo = "CodSistem"
            Campos(01).Tipo = DbType.String
            Campos(01).Valor = CodCompleto.Text
            Campos(02).Campo = "DscSistemBA"
            Campos(02).Tipo = DbType.String
            Campos(02).Valor = DscParam.DescricaoBA
            Campos(03).Campo = "DscSistemBR"
            Campos(03).Tipo = DbType.String
            Campos(03).Valor = DscParam.DescricaoBR
            Campos(04).Campo = "DscSistemCN"
            Campos(04).Tipo = DbType.String
            Campos(04).Valor = DscParam.DescricaoCN
            Campos(05).Campo = "DscSistemCZ"
            Campos(05).Tipo = DbType.String
            Campos(05).Valor = DscParam.DescricaoCZ
            Campos(06).Campo = "DscSistemDE"
            Campos(06).Tipo = DbType.String
            Campos(06).Valor = DscParam.DescricaoDE
            Campos(07).Campo = "DscSistemEN"
            Campos(07).Tipo = DbType.String
            Campos(07).Valor = DscParam.DescricaoEN
            Campos(08).Campo = "DscSistemES"
            Campos(08).Tipo = DbType.String
            Campos(08).Valor = DscParam.DescricaoES
            Campos(09).Campo = "DscSistemFR"
            Campos(09).Tipo = DbType.String
            Campos(09).Valor = DscParam.DescricaoFR
            Campos(10).Campo = "DscSistemHR"
            Campos(10).Tipo = DbType.String
            Campos(10).Valor = DscParam.DescricaoHR
            Campos(11).Campo = "DscSistemHU"
            Campos(11).Tipo = DbType.String
            Campos(11).Valor = DscParam.DescricaoHU
            Campos(12).Campo = "DscSistemIT"
            Campos(12).Tipo = DbType.String
            Campos(12).Valor = DscParam.DescricaoIT
            Campos(13).Campo = "DscSistemNL"
            Campos(13).Tipo = DbType.String
            Campos(13).Valor = DscParam.DescricaoNL
            Campos(14).Campo = "DscSistemNO"
            Campos(14).Tipo = DbType.String
            Campos(14).Valor = DscParam.DescricaoNO
            Campos(15).Campo = "DscSistemPL"
            Campos(15).Tipo = DbType.String
            Campos(15).Valor = DscParam.DescricaoPL
            Campos(16).Campo = "DscSistem"
            Campos(16).Tipo = DbType.String
            Campos(16).Valor = DscParam.DescricaoPT
            Campos(17).Campo = "DscSistemRO"
            Campos(17).Tipo = DbType.String
            Campos(17).Valor = DscParam.DescricaoRO
            Campos(18).Campo = "DscSistemRU"
            Campos(18).Tipo = DbType.String
            Campos(18).Valor = DscParam.DescricaoRU
            Campos(19).Campo = "DscSistemSA"
            Campos(19).Tipo = DbType.String
            Campos(19).Valor = DscParam.DescricaoSA
            Campos(20).Campo = "DscSistemSR"
            Campos(20).Tipo = DbType.String
            Campos(20).Valor = DscParam.DescricaoSR
            Campos(21).Campo = "DscSistemTH"
            Campos(21).Tipo = DbType.String
            Campos(21).Valor = DscParam.DescricaoTH
            Campos(22).Campo = "DscSistemVN"
            Campos(22).Tipo = DbType.String
            Campos(22).Valor = DscParam.DescricaoVN
            Campos(23).Campo = "FlgActivo"
            Campos(23).Tipo = DbType.Boolean
            Campos(23).Valor = Not CBInactivo.Checked
            Campos(24).Campo = "FlgIndTrq"
            Campos(24).Tipo = DbType.Boolean
            Campos(24).Valor = CBTRQ.Checked
            Campos(25).Campo = "FlgIndTfc"
            Campos(25).Tipo = DbType.Boolean
            Campos(25).Valor = CBTF.Checked
            If Funções.BDInserir("Sistemas",
                                 Campos,
                                 Principal.Utilizador) = True Then
                'Criar registo(s) objecto
                Funções.CriarTempos("S", CodCompleto.Text)
                'Actualizar tabela de utilizadores
                ActualizarSistemasUtilizador()
                ' The new node's colour and icon follow the same rule as AlterarSistema, except
                ' that no unavailable state exists for a new system. It uses gray with icon 44
                ' when inactive, otherwise black with icon 5. Its font is a regular style of
                ' Param1.TVParam.Font.
                Node.Nodes.Add(New TreeNode With {.ForeColor = If(CBInactivo.Checked, Color.Gray, Color.Black),
                                                  .NodeFont = New Font(Param1.TVParam.Font, FontStyle.Regular),
                                                  .Tag = CodCompleto.Text.Trim,
                                                  .Text = CodCompleto.Text.Trim & " - " & Descricao.Text.Trim,
                                                  .ImageIndex = If(CBInactivo.Checked, 44, 5),
                                                  .SelectedImageIndex = If(CBInactivo.Checked, 44, 5)})
                Node.Expand()
                ' As with the other inserts, the new code goes to Param1.N1. The matching system
                ' tree is sorted, and selection returns to the parent for further Apply inserts.
                Param1.N1 = CodCompleto.Text.Trim
                If Tag = "IncluirSistema" Then
                    Principal.SelSistemas.TVParam.Sort()
                    Principal.SelSistemas.TVParam.SelectedNode = Node
                ElseIf Tag = "IncluirSistemaIndicador" Then
                    Principal.SelSistIndicador.TVParam.Sort()
                    Principal.SelSistIndicador.TVParam.SelectedNode = Node
                End If
                Principal.RegAlterado = True
                Return True
            End If
        End If
        Return False
    End Function
#End Region
#Region "Validações"
    ''' <summary>
    ''' Checks in a fixed order and stops at the first failure, showing a message, focusing the
    ''' field and returning False. The order is: empty code, full code longer than 20, empty
    ''' description. Example: CodPai "AB.CD" plus "." plus a 15-character code gives 21 and is
    ''' rejected, even though Codigo accepts 20 characters.
    ''' </summary>
    Public Function ValidarDadosLocalizacao() As Boolean
        Dim Qy As String = String.Empty
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F4094"), vbInformation, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf CodCompleto.Text.Length > 20 Then
            MsgBox(Funções.LoadString("F0533"), vbExclamation, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F4095"), vbInformation, Funções.LoadString("F0020"))
            Descricao.Focus()
            Return False
        Else
            'Validar código (existência)
            If Tag = "IncluirLocalizacao" Then
                ' In insert mode only, an existing CodLocObj equal to the full code blocks the
                ' insert. Edits skip this because the code cannot change.
                Qy = "SELECT CodLocObj " &
                     "FROM LocaisObj " &
                     "WHERE CodLocObj = '" & Funções.FixString(CodCompleto.Text) & "'"
                Using Ds As DataSet = Funções.BDSelect(Qy)
                    If Ds.Tables.Count <> 0 Then
                        If Ds.Tables(0).Rows.Count <> 0 Then
                            MsgBox(Funções.LoadString("F4096"), vbInformation, Funções.LoadString("F0020"))
                            Codigo.Focus()
                            Ds.Clear()
                            Return False
                        End If
                    End If
                    Ds.Clear()
                End Using
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same order of checks as the location validation, with a 20-character limit. When it passes,
    ''' it also writes the trimmed description into the current language's DscParam slot. Both
    ''' rubric save functions depend on this step, because they read DscParam and not Descricao.
    ''' </summary>
    Public Function ValidarDadosRubrica() As Boolean
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0536"), vbInformation, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf CodCompleto.Text.Length > 20 Then
            MsgBox(Funções.LoadString("F0533"), vbExclamation, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0537"), vbInformation, Funções.LoadString("F0020"))
            Descricao.Focus()
            Return False
        Else
            If Idioma = 0 Then  'EN
                DscParam.DescricaoEN = Descricao.Text.Trim
            ElseIf Idioma = 1 Then  'ES
                DscParam.DescricaoES = Descricao.Text.Trim
            ElseIf Idioma = 2 Then  'PT
                DscParam.DescricaoPT = Descricao.Text.Trim
            ElseIf Idioma = 3 Then  'RO
                DscParam.DescricaoRO = Descricao.Text.Trim
            ElseIf Idioma = 4 Then  'FR
                DscParam.DescricaoFR = Descricao.Text.Trim
            ElseIf Idioma = 5 Then  'BR
                DscParam.DescricaoBR = Descricao.Text.Trim
            ElseIf Idioma = 6 Then  'RU
                DscParam.DescricaoRU = Descricao.Text.Trim
            ElseIf Idioma = 7 Then  'VN
                DscParam.DescricaoVN = Descricao.Text.Trim
            ElseIf Idioma = 8 Then  'IT
                DscParam.DescricaoIT = Descricao.Text.Trim
            ElseIf Idioma = 9 Then  'CZ
                DscParam.DescricaoCZ = Descricao.Text.Trim
            ElseIf Idioma = 10 Then  'PL
                DscParam.DescricaoPL = Descricao.Text.Trim
            ElseIf Idioma = 11 Then  'NO
                DscParam.DescricaoNO = Descricao.Text.Trim
            ElseIf Idioma = 12 Then  'TH
                DscParam.DescricaoTH = Descricao.Text.Trim
            ElseIf Idioma = 13 Then  'DE
                DscParam.DescricaoDE = Descricao.Text.Trim
            ElseIf Idioma = 14 Then  'CN
                DscParam.DescricaoCN = Descricao.Text.Trim
            ElseIf Idioma = 15 Then  'SA
                DscParam.DescricaoSA = Descricao.Text.Trim
            ElseIf Idioma = 16 Then  'NL
                DscParam.DescricaoNL = Descricao.Text.Trim
            ElseIf Idioma = 17 Then  'HU
                DscParam.DescricaoHU = Descricao.Text.Trim
            ElseIf Idioma = 18 Then  'HR
                DscParam.DescricaoHR = Descricao.Text.Trim
            ElseIf Idioma = 19 Then  'BA
                DscParam.DescricaoBA = Descricao.Text.Trim
            ElseIf Idioma = 20 Then  'SR
                DscParam.DescricaoSR = Descricao.Text.Trim
            Else
                DscParam.DescricaoPT = Descricao.Text.Trim
            End If
            ' For new rubrics, PT is filled from the typed text when still empty, so DscConta_ is
            ' never saved blank. Example: with Idioma 0 and "Pump" typed, EN becomes "Pump". PT is
            ' empty, so it also becomes "Pump". The existence check then blocks a duplicate
            ' CodConta_.
            If Tag = "IncluirRubrica" Or Tag = "IncluirRubIndicador" Then
                If String.IsNullOrEmpty(DscParam.DescricaoPT) Then DscParam.DescricaoPT = Descricao.Text.Trim
                'Validar código (existência)
                Dim Qy As String = "SELECT CodConta_ " &
                                   "FROM Conta " &
                                   "WHERE CodConta_ = '" & Funções.FixString(CodCompleto.Text) & "'"
                Using Ds As DataSet = Funções.BDSelect(Qy)
                    If Ds.Tables.Count <> 0 Then
                        If Ds.Tables(0).Rows.Count <> 0 Then
                            MsgBox(Funções.LoadString("F0538"), vbInformation, Funções.LoadString("F0020"))
                            Codigo.Focus()
                            Ds.Clear()
                            Return False
                        End If
                    End If
                    Ds.Clear()
                End Using
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same structure as the rubric validation, with a 50-character limit, the same DscParam side
    ''' effect and a duplicate check on inserts. One extra rule applies when the system is marked
    ''' inactive.
    ''' </summary>
    Public Function ValidarDadosSistema() As Boolean
        Dim Qy As String = String.Empty
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0539"), vbInformation, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf CodCompleto.Text.Length > 50 Then
            MsgBox(Funções.LoadString("F5058"), vbExclamation, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0540"), vbInformation, Funções.LoadString("F0020"))
            Descricao.Focus()
            Return False
        Else
            If Idioma = 0 Then  'EN
                DscParam.DescricaoEN = Descricao.Text.Trim
            ElseIf Idioma = 1 Then  'ES
                DscParam.DescricaoES = Descricao.Text.Trim
            ElseIf Idioma = 2 Then  'PT
                DscParam.DescricaoPT = Descricao.Text.Trim
            ElseIf Idioma = 3 Then  'RO
                DscParam.DescricaoRO = Descricao.Text.Trim
            ElseIf Idioma = 4 Then  'FR
                DscParam.DescricaoFR = Descricao.Text.Trim
            ElseIf Idioma = 5 Then  'BR
                DscParam.DescricaoBR = Descricao.Text.Trim
            ElseIf Idioma = 6 Then  'RU
                DscParam.DescricaoRU = Descricao.Text.Trim
            ElseIf Idioma = 7 Then  'VN
                DscParam.DescricaoVN = Descricao.Text.Trim
            ElseIf Idioma = 8 Then  'IT
                DscParam.DescricaoIT = Descricao.Text.Trim
            ElseIf Idioma = 9 Then  'CZ
                DscParam.DescricaoCZ = Descricao.Text.Trim
            ElseIf Idioma = 10 Then  'PL
                DscParam.DescricaoPL = Descricao.Text.Trim
            ElseIf Idioma = 11 Then  'NO
                DscParam.DescricaoNO = Descricao.Text.Trim
            ElseIf Idioma = 12 Then  'TH
                DscParam.DescricaoTH = Descricao.Text.Trim
            ElseIf Idioma = 13 Then  'DE
                DscParam.DescricaoDE = Descricao.Text.Trim
            ElseIf Idioma = 14 Then  'CN
                DscParam.DescricaoCN = Descricao.Text.Trim
            ElseIf Idioma = 15 Then  'SA
                DscParam.DescricaoSA = Descricao.Text.Trim
            ElseIf Idioma = 16 Then  'NL
                DscParam.DescricaoNL = Descricao.Text.Trim
            ElseIf Idioma = 17 Then  'HU
                DscParam.DescricaoHU = Descricao.Text.Trim
            ElseIf Idioma = 18 Then  'HR
                DscParam.DescricaoHR = Descricao.Text.Trim
            ElseIf Idioma = 19 Then  'BA
                DscParam.DescricaoBA = Descricao.Text.Trim
            ElseIf Idioma = 20 Then  'SR
                DscParam.DescricaoSR = Descricao.Text.Trim
            Else
                DscParam.DescricaoPT = Descricao.Text.Trim
            End If
            If Tag = "IncluirSistema" Or Tag = "IncluirSistemaIndicador" Then
                If String.IsNullOrEmpty(DscParam.DescricaoPT) Then DscParam.DescricaoPT = Descricao.Text.Trim
                'Validar código (existência)
                Qy = "SELECT CodSistem " &
                     "FROM Sistemas " &
                     "WHERE CodSistem = '" & Funções.FixString(CodCompleto.Text) & "'"
                Using Ds As DataSet = Funções.BDSelect(Qy)
                    If Ds.Tables.Count <> 0 Then
                        If Ds.Tables(0).Rows.Count <> 0 Then
                            MsgBox(Funções.LoadString("F0541"), vbInformation, Funções.LoadString("F0020"))
                            Codigo.Focus()
                            Ds.Clear()
                            Return False
                        End If
                    End If
                    Ds.Clear()
                End Using
            End If
            'Validar indicação de sistema inactivo
            If CBInactivo.Checked = True Then
                ' The boolean literal depends on the database engine: "True" for JET, "1" for SQL.
                ' The WHERE clause is built first and then spliced into the count query.
                If Propriedades.MotorBD = "JET" Then
                    Qy = "WHERE FlgActivo = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Qy = "WHERE FlgActivo = 1 "
                End If
                ' Counts active Objectos rows under this system: rows whose CodSistem is the full
                ' code itself, or matches the ToChildTree pattern built from the code plus ".". A
                ' nonzero count forbids marking the system inactive, and the message key depends
                ' on whether Principal.Produto is AWW or AWWE. A null or zero count passes.
                Qy = "SELECT COUNT(CodObjeto) AS Total " &
                     "FROM Objectos " &
                     Qy &
                     "AND (CodSistem = '" & Funções.FixString(CodCompleto.Text) & "' OR " &
                     "CodSistem LIKE '" & (Funções.FixString(CodCompleto.Text & ".")).ToChildTree & "')"
                Using Ds As DataSet = Funções.BDSelect(Qy)
                    If Ds.Tables.Count <> 0 Then
                        If Ds.Tables(0).Rows.Count <> 0 Then
                            If Not Ds.Tables(0).Rows(0).IsNull("Total") AndAlso Ds.Tables(0).Rows(0).Item("Total") <> 0 Then
                                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F5007", "F5006")), vbExclamation, Funções.LoadString("F0020"))
                                CBInactivo.Focus()
                                Ds.Clear()
                                Return False
                            End If
                        End If
                    End If
                    Ds.Clear()
                End Using
            End If
        End If
        Return True
    End Function
#End Region
End Class
