''' <summary>
''' A filter dialog for a listing of applied articles or applied objects; the form's Tag,
''' "ArtigosAplicados" or "ObjectosAplicados", picks the mode. Each code text box keeps the
''' confirmed code in its Tag and shows the resolved description in its Text. The LostFocus handlers
''' and the Seleccionar pickers update those Tags, and CarregarMestreArtigos or CarregarObjecto turn
''' them into display text. ProcurarRegistos reads every box and builds three parallel results in
''' public fields: a SQL fragment, a report selection fragment with braced field names, and a
''' readable summary. It then closes the dialog with OK, while Escape closes it with Cancel.
''' </summary>
Public Class ConjuntoArtigosAplicados
    ''' <summary>
    ''' Shared helper; its Produto is copied from Principal in Load and again in LimparFiltro before
    ''' any LoadString call.
    ''' </summary>
    Private ReadOnly Funções As New ObsaRen.Functions
    Private ReadOnly Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Replaced in Load by Propriedades.MateriaisParam; it supplies the maximum lengths of the
    ''' class, family and subfamily codes.
    ''' </summary>
    Dim MateriaisParam As New ObsaRen.MateriaisParam
    ''' <summary>
    ''' Reused record for CarregarMestreArtigos: the three codes go in, and codes plus texts come
    ''' back.
    ''' </summary>
    Private RegMestreArtigos As New ObsaRen.Functions.MestreArtigos
    ''' <summary>
    ''' Holds the last object loaded; CarregarObjecto compares its CodObjecto with the text box Tag
    ''' to decide whether to reload.
    ''' </summary>
    Private RegObjecto As ObsaRen.Functions.Objecto
    ''' <summary>
    ''' Warehouse code; it is read only in ObjectosAplicados mode when Principal.TipoMaterial is
    ''' "Armazem", to restrict the search to that warehouse's articles.
    ''' </summary>
    Public Armazem As String
    ''' <summary>
    ''' SQL fragment built by ProcurarRegistos; every piece starts with "AND " and ends with a
    ''' space, so it can be appended to an existing WHERE clause.
    ''' </summary>
    Public Condição As String = String.Empty
    ''' <summary>
    ''' Same criteria as Condição, written as a report selection formula with {Table.Field} names.
    ''' </summary>
    Public CondImprimir As String = String.Empty
    ''' <summary>
    ''' Readable summary of the active criteria, one per line; it becomes the F0598 string when
    ''' nothing is selected.
    ''' </summary>
    Public FiltroArtAplicados As String = String.Empty

    ''' <summary>
    ''' Escape closes with Cancel; the output fields keep the values from any earlier search.
    ''' </summary>
    Private Sub ConjuntoArtigosAplicados_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Sets up titles, labels and code length limits from the product and the form's Tag; a Tag
    ''' other than the two known modes leaves the title and the checkbox caption as designed.
    ''' </summary>
    Private Sub ConjuntoArtigosAplicados_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Funções.Produto = Principal.Produto
      Propriedades.Produto = Principal.Produto
      MateriaisParam = Propriedades.MateriaisParam

      With Funções
         Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
         If Me.Tag = "ArtigosAplicados" Then
            Me.Text = .LoadString("F0595")
         ElseIf Me.Tag = "ObjectosAplicados" Then
            Me.Text = .LoadString("F1970")
         End If
         Me.LimparFiltro.Text = .LoadString("F0002")
         Me.Procurar.Text = .LoadString("F0003")

         If Me.Tag = "ArtigosAplicados" Then
            ' Products "AWW" and "AWWE" use other resource keys for the same captions; the same
            ' choice recurs in the object labels and in the summary lines.
            Me.CBListagem.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1522", "F1084"))
         ElseIf Me.Tag = "ObjectosAplicados" Then
            If Principal.TipoMaterial = "Armazem" Then
               Me.CBListagem.Text = .LoadString("F1086") & " - " & .LoadString("F1943")
            ElseIf Principal.TipoMaterial = "MestreArtigos" Then
               Me.CBListagem.Text = .LoadString("F1086") & " - " & .LoadString("F1949")
            End If
         End If
         Me.Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
         Me.LBDscObjecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1533", "F0596")) & ":"
         Me.LBDscArtigo.Text = .LoadString("F0167") & ":"

         Me.Classe.Text = .LoadString("F0161")
         ' Code boxes are limited to the lengths configured in the materials parameters.
         Me.CodClasse.MaxLength = MateriaisParam.NroCodClasse
         Me.Familia.Text = .LoadString("F0162")
         Me.CodFamilia.MaxLength = MateriaisParam.NroCodFamilia
         Me.SubFamilia.Text = .LoadString("F0163")
         Me.CodSubFamilia.MaxLength = MateriaisParam.NroCodSubFamilia
      End With
    End Sub

    ''' <summary>
    ''' When checked, the filter of the main listing is reused, so the fields it replaces are
    ''' disabled. In articles mode these are the object fields; in objects mode they are the class,
    ''' family and subfamily fields. ProcurarRegistos checks Enabled only for the object code and
    ''' object description.
    ''' </summary>
    Private Sub CBListagem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBListagem.CheckedChanged
        If Me.Tag = "ArtigosAplicados" Then
            Me.Objecto.Enabled = Not Me.CBListagem.Checked
            Me.CodObjecto.Enabled = Not Me.CBListagem.Checked
            Me.LBDscObjecto.Enabled = Not Me.CBListagem.Checked
            Me.DscObjecto.Enabled = Not Me.CBListagem.Checked
        End If

        If Me.Tag = "ObjectosAplicados" Then
            Me.Classe.Enabled = Not Me.CBListagem.Checked
            Me.CodClasse.Enabled = Not Me.CBListagem.Checked
            Me.Familia.Enabled = Not Me.CBListagem.Checked
            Me.CodFamilia.Enabled = Not Me.CBListagem.Checked
            Me.SubFamilia.Enabled = Not Me.CBListagem.Checked
            Me.CodSubFamilia.Enabled = Not Me.CBListagem.Checked
        End If
    End Sub

    ''' <summary>
    ''' Opens the class picker, then returns focus to the code box so that GotFocus selects its
    ''' text.
    ''' </summary>
    Private Sub Classe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Classe.Click
        SeleccionarClasse()
        Me.CodClasse.Focus()
    End Sub

    ''' <summary>
    ''' Selects the whole text on entry, so typing replaces the shown description instead of
    ''' appending to it.
    ''' </summary>
    Private Sub CodClasse_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.GotFocus, CodClasse.GotFocus, CodFamilia.GotFocus, CodSubFamilia.GotFocus, DscObjecto.GotFocus, DscArtigo.GotFocus
        With CType(sender, TextBox)
            .SelectAll()
        End With
    End Sub

    ''' <summary>
    ''' Enter runs the search at once; F4 opens the class picker.
    ''' </summary>
    Private Sub CodClasse_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodClasse.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarClasse()
        End If
    End Sub

    ''' <summary>
    ''' Empty text clears the class and its dependent family and subfamily. Otherwise, text that no
    ''' longer starts with the Tag is taken as a newly typed code. For example, with Tag "A1" and
    ''' Text "A1 - PARAFUSOS", the Tag is kept. Typing "B2" makes the Tag "B2" and clears the family
    ''' and subfamily Tags. CarregarMestreArtigos then resolves the display text.
    ''' </summary>
    Private Sub CodClasse_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodClasse.LostFocus
        If Me.CodClasse.Text = "" Then
            CodClasse.Tag = ""
            CodFamilia.Tag = ""
            CodFamilia.Text = ""
            CodSubFamilia.Tag = ""
            CodSubFamilia.Text = ""
        Else
            ' The TextChanged handler usually empties the Tag as soon as the text is edited, so a
            ' typed code normally reaches the Else branch, which does not clear the dependent
            ' Tags.
            If CodClasse.Tag <> "" Then
                If Not Me.CodClasse.Text.StartsWith(Me.CodClasse.Tag) Then
                    CodClasse.Tag = CodClasse.Text
                    CodFamilia.Tag = ""
                    CodSubFamilia.Tag = ""
                End If
            Else
                CodClasse.Tag = CodClasse.Text
            End If
            CarregarMestreArtigos()
        End If
    End Sub

    ''' <summary>
    ''' Clears the Tag once the text stops beginning with it. For example, Tag "A1" and text edited
    ''' from "A1 - X" to "A" gives an empty Tag, so LostFocus and ProcurarRegistos treat the text as
    ''' a raw code. The loaders set the Tag before the Text, so the description they return must
    ''' start with the code, or the new Tag is cleared at once.
    ''' </summary>
    Private Sub CodClasse_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodSubFamilia.TextChanged, CodClasse.TextChanged, CodFamilia.TextChanged, CodObjecto.TextChanged
        With CType(sender, TextBox)
            If Not String.IsNullOrEmpty(.Tag) Then
                If Not .Text.StartsWith(.Tag) Then .Tag = ""
            End If
        End With
    End Sub

    ''' <summary>
    ''' Enter runs the search at once; F4 opens the family picker.
    ''' </summary>
    Private Sub CodFamilia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFamilia.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFamilia()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag protocol as the class box, one level down: only the subfamily depends on the
    ''' family.
    ''' </summary>
    Private Sub CodFamilia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFamilia.LostFocus
        If Me.CodFamilia.Text = "" Then
            CodFamilia.Tag = ""
            CodSubFamilia.Tag = ""
            CodSubFamilia.Text = ""
        Else
            If CodFamilia.Tag <> "" Then
                If Not Me.CodFamilia.Text.StartsWith(Me.CodFamilia.Tag) Then
                    CodFamilia.Tag = CodFamilia.Text
                    CodSubFamilia.Tag = ""
                End If
            Else
                CodFamilia.Tag = CodFamilia.Text
            End If
            CarregarMestreArtigos()
        End If
    End Sub

    ''' <summary>
    ''' Enter runs the search at once; F4 opens the object picker.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the class boxes, CarregarObjecto runs even when the text is empty, so the display is
    ''' refreshed from the cached record.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If Me.CodObjecto.Text = "" Then
            Me.CodObjecto.Tag = ""
        Else
            If Me.CodObjecto.Tag <> "" Then
                If Not Me.CodObjecto.Text.StartsWith(Me.CodObjecto.Tag) Then
                    Me.CodObjecto.Tag = Me.CodObjecto.Text
                End If
            Else
                Me.CodObjecto.Tag = Me.CodObjecto.Text
            End If
        End If
        CarregarObjecto()
    End Sub

    ''' <summary>
    ''' Enter runs the search at once; F4 opens the subfamily picker.
    ''' </summary>
    Private Sub CodSubFamilia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodSubFamilia.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarSubFamilia()
        End If
    End Sub

    ''' <summary>
    ''' Lowest level of the hierarchy, so nothing else is cleared here.
    ''' </summary>
    Private Sub CodSubFamilia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodSubFamilia.LostFocus
        If Me.CodSubFamilia.Text = "" Then
            CodSubFamilia.Tag = ""
        Else
            If CodSubFamilia.Tag <> "" Then
                If Not Me.CodSubFamilia.Text.StartsWith(Me.CodSubFamilia.Tag) Then
                    CodSubFamilia.Tag = CodSubFamilia.Text
                End If
            Else
                CodSubFamilia.Tag = CodSubFamilia.Text
            End If
            CarregarMestreArtigos()
        End If
    End Sub

    ''' <summary>
    ''' Enter in either description box or in the checkbox also runs the search.
    ''' </summary>
    Private Sub DscArtigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DscArtigo.KeyDown, CBListagem.KeyDown, DscObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub Familia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Familia.Click
        SeleccionarFamilia()
        Me.CodFamilia.Focus()
    End Sub

    ''' <summary>
    ''' Clears every criterion. Unchecking CBListagem raises CheckedChanged, which enables the
    ''' fields again. Each Tag is cleared before its Text, so TextChanged has nothing to compare.
    ''' The output fields are not touched until the next search.
    ''' </summary>
    Private Sub LimparFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click
      Funções.Produto = Principal.Produto
      Propriedades.Produto = Principal.Produto

        Me.CBListagem.Checked = False
        Me.CodObjecto.Tag = ""
        Me.CodObjecto.Text = ""
        Me.DscObjecto.Text = ""
        Me.DscArtigo.Text = ""

        Me.CodClasse.Tag = ""
        Me.CodClasse.Text = ""
        Me.CodFamilia.Tag = ""
        Me.CodFamilia.Text = ""
        Me.CodSubFamilia.Tag = ""
        Me.CodSubFamilia.Text = ""
    End Sub

    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        Me.CodObjecto.Focus()
    End Sub

    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    Private Sub SubFamilia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubFamilia.Click
        SeleccionarSubFamilia()
        Me.CodSubFamilia.Focus()
    End Sub

#Region "Métodos"
    ''' <summary>
    ''' Sends the three Tags as codes to Funções.CarregarMestreArtigos and writes back the codes it
    ''' returns along with their uppercased texts. Each Tag is written before its Text, so that
    ''' TextChanged sees a matching prefix.
    ''' </summary>
    Public Sub CarregarMestreArtigos()
        With RegMestreArtigos
            .CodClasse = CStr(CodClasse.Tag)
            .CodFamilia = CStr(CodFamilia.Tag)
            .CodSubFamilia = CStr(CodSubFamilia.Tag)

            Funções.CarregarMestreArtigos(RegMestreArtigos)

            CodClasse.Tag = .CodClasse
            CodClasse.Text = .TxtClasse.ToUpper
            CodFamilia.Tag = .CodFamilia
            CodFamilia.Text = .TxtFamilia.ToUpper
            CodSubFamilia.Tag = .CodSubFamilia
            CodSubFamilia.Text = .TxtSubFamilia.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Reloads only when the cached record is empty or holds a different code from the Tag. The
    ''' load variant depends on the login entity: a cost centre uses "I", a client uses "E", and
    ''' anyone else loads by user. The trimmed uppercase text is shown, greyed when the object is
    ''' inactive.
    ''' </summary>
    Public Sub CarregarObjecto()
        With RegObjecto
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then
                .CodObjecto = CStr(CodObjecto.Tag)
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If
            End If

            Me.CodObjecto.Tag = .CodObjecto
            Me.CodObjecto.Text = Trim(.Texto.ToUpper)
            Me.CodObjecto.ForeColor = If(.Activo, System.Drawing.SystemColors.WindowText, Color.Gray)
        End With
    End Sub

    ''' <summary>
    ''' Clears the three outputs, then appends one fragment per active criterion to each. The SQL
    ''' uses codes passed through FixString, and the summary uses the displayed text. Ends by
    ''' closing the dialog with OK.
    ''' </summary>
    Public Sub ProcurarRegistos()
        Dim CondicaoObjectos As String = String.Empty
        Dim DescricaoObjecto1, DescricaoObjecto2 As String

        Condição = ""
        CondImprimir = ""
        FiltroArtAplicados = ""

        If Me.Tag = "ArtigosAplicados" Then
            If Me.CBListagem.Checked And Principal.CondiçãoObjecto <> "" Then
                ' Wraps the main listing's object condition, from its first "FROM" onward, in a
                ' subquery on CodObjeto. For example, "SELECT * FROM Objectos WHERE X" becomes
                ' "AND AuxPeca.CodObjeto IN (SELECT Objectos.CodObjeto FROM Objectos WHERE X) ".
                Condição = "AND AuxPeca.CodObjeto IN (SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") "
                CondImprimir = Principal.CondiçãoImpObjecto & " "
                FiltroArtAplicados = Principal.FObjecto
            End If
        End If

        If Me.Tag = "ObjectosAplicados" Then
            If Me.CBListagem.Checked Then
                ' The main listing's materials filter is used only if the matching list view
                ' exists. With no stored condition, the subquery matches every article in the
                ' joined tables, and CondImprimir gets nothing.
                If Principal.TipoMaterial = "Armazem" Then
                    If Principal.LVArtigosArmazem IsNot Nothing Then
                        If Not String.IsNullOrEmpty(Principal.CondiçãoMateriaisArmazem) Then
                            Condição = "AND AuxPeca.CodArtigo IN (SELECT Artigos.CodArtigo FROM (Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) " & Principal.CondiçãoMateriaisArmazem & ") "
                            CondImprimir = "AND " & Principal.CondiçãoImpMateriaisArmazem & " "
                        Else
                            Condição = "AND AuxPeca.CodArtigo IN (SELECT Artigos.CodArtigo FROM (Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo)) "
                        End If
                        FiltroArtAplicados = Principal.FMateriaisArmazem
                    End If
                ElseIf Principal.TipoMaterial = "MestreArtigos" Then
                    If Principal.LVArtigosMestreArtigos IsNot Nothing Then
                        If Not String.IsNullOrEmpty(Principal.CondiçãoMateriaisMestreArtigos) Then
                            Condição = "AND AuxPeca.CodArtigo IN (SELECT CodArtigo FROM MestreArtigos " & Principal.CondiçãoMateriaisMestreArtigos & ") "
                            CondImprimir = "AND " & Principal.CondiçãoImpMateriaisMestreArtigos & " "
                        Else
                            Condição = "AND AuxPeca.CodArtigo IN (SELECT CodArtigo FROM MestreArtigos) "
                        End If
                        FiltroArtAplicados = Principal.FMateriaisMestreArtigos
                    End If
                End If
            End If
        End If

        ' Reconciles Tag and Text before use: text typed with no Tag becomes the code, and empty
        ' text clears the Tag. The same steps are repeated below for class, family and subfamily,
        ' which are applied whether or not their boxes are enabled.
        If CodObjecto.Enabled Then
            If String.IsNullOrEmpty(CodObjecto.Tag) And Not String.IsNullOrEmpty(CodObjecto.Text) Then
                CodObjecto.Tag = CodObjecto.Text
            ElseIf String.IsNullOrEmpty(CodObjecto.Text) Then
                CodObjecto.Tag = CodObjecto.Text
            End If
            If CodObjecto.Tag <> String.Empty Then
                Condição &= "AND AuxPeca.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' "
                CondImprimir &= "AND {AuxPeca.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' "
                FiltroArtAplicados &= If(FiltroArtAplicados = "", "", Environment.NewLine) & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & CodObjecto.Text
            End If
        End If

        ' The description goes through ValidarTextoPesquisa for the SQL LIKE and through
        ' ValidarTextoImpressão for the report formula, so the two patterns may differ.
        If DscObjecto.Enabled Then
            If DscObjecto.Text <> String.Empty Then
                DescricaoObjecto1 = Funções.ValidarTextoImpressão(DscObjecto.Text)
                DescricaoObjecto2 = Funções.ValidarTextoPesquisa(DscObjecto.Text)
                ' The literal for the active flag depends on the database engine: True under JET
                ' and 1 under SQL.
                If Propriedades.MotorBD = "JET" Then
                    CondicaoObjectos = "WHERE FlgActivo = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondicaoObjectos = "WHERE FlgActivo = 1 "
                End If
                Condição &= "AND AuxPeca.CodObjeto IN (SELECT CodObjeto FROM Objectos " & CondicaoObjectos & "AND DscObjeto LIKE '" & Funções.FixString(DescricaoObjecto2) & "') "
                CondImprimir &= "AND {Objectos.FlgActivo} = True AND {Objectos.DscObjeto} LIKE '" & Funções.FixString(DescricaoObjecto1) & "' "
                FiltroArtAplicados &= If(FiltroArtAplicados = "", "", Environment.NewLine) & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1531", "F0597")) & " " & DscObjecto.Text
            End If
        End If

        ' The article description filter is applied in both modes.
        If DscArtigo.Text <> String.Empty Then
            DescricaoObjecto1 = Funções.ValidarTextoImpressão(DscArtigo.Text)
            DescricaoObjecto2 = Funções.ValidarTextoPesquisa(DscArtigo.Text)
            Condição &= "AND AuxPeca.DscArtigo LIKE '" & Funções.FixString(DescricaoObjecto2) & "' "
            CondImprimir &= "AND {AuxPeca.DscArtigo} LIKE '" & Funções.FixString(DescricaoObjecto1) & "' "
            FiltroArtAplicados &= If(FiltroArtAplicados = "", "", Environment.NewLine) & Funções.LoadString("F0174") & " " & DscArtigo.Text
        End If

        ' Column names such as CodFamLia and CodSubFml below are used exactly as written.
        If String.IsNullOrEmpty(CodClasse.Tag) And Not String.IsNullOrEmpty(CodClasse.Text) Then
            CodClasse.Tag = CodClasse.Text
        ElseIf String.IsNullOrEmpty(CodClasse.Text) Then
            CodClasse.Tag = CodClasse.Text
        End If
        If CodClasse.Tag <> String.Empty Then
            Condição &= "AND MestreArtigos.CodClasse = '" & Funções.FixString(CodClasse.Tag) & "' "
            CondImprimir &= "AND {MestreArtigos.CodClasse} = '" & Funções.FixString(CodClasse.Tag) & "' "
            FiltroArtAplicados &= If(FiltroArtAplicados = "", "", Environment.NewLine) & Funções.LoadString("F0168") & " " & CodClasse.Text
        End If

        If String.IsNullOrEmpty(CodFamilia.Tag) And Not String.IsNullOrEmpty(CodFamilia.Text) Then
            CodFamilia.Tag = CodFamilia.Text
        ElseIf String.IsNullOrEmpty(CodFamilia.Text) Then
            CodFamilia.Tag = CodFamilia.Text
        End If
        If CodFamilia.Tag <> String.Empty Then
            Condição &= "AND MestreArtigos.CodFamLia = '" & Funções.FixString(CodFamilia.Tag) & "' "
            CondImprimir &= "AND {MestreArtigos.CodFamLia} = '" & Funções.FixString(CodFamilia.Tag) & "' "
            FiltroArtAplicados &= If(FiltroArtAplicados = "", "", Environment.NewLine) & Funções.LoadString("F0169") & " " & CodFamilia.Text
        End If

        If String.IsNullOrEmpty(CodSubFamilia.Tag) And Not String.IsNullOrEmpty(CodSubFamilia.Text) Then
            CodSubFamilia.Tag = CodSubFamilia.Text
        ElseIf String.IsNullOrEmpty(CodSubFamilia.Text) Then
            CodSubFamilia.Tag = CodSubFamilia.Text
        End If
        If CodSubFamilia.Tag <> String.Empty Then
            Condição &= "AND MestreArtigos.CodSubFml = '" & Funções.FixString(CodSubFamilia.Tag) & "' "
            CondImprimir &= "AND {MestreArtigos.CodSubFml} = '" & Funções.FixString(CodSubFamilia.Tag) & "' "
            FiltroArtAplicados &= If(FiltroArtAplicados = "", "", Environment.NewLine) & Funções.LoadString("F0170") & " " & CodSubFamilia.Text
        End If

        ' In warehouse mode this restriction is always added, even with no other criteria, using
        ' the Armazem field.
        If Me.Tag = "ObjectosAplicados" Then
            If Principal.TipoMaterial = "Armazem" Then
                Condição &= "AND AuxPeca.CodArtigo IN (SELECT CodArtigo FROM Artigos WHERE CodArmaze = '" & Funções.FixString(Armazem) & "') "
                CondImprimir &= "AND {Artigos.CodArmaze} = '" & Funções.FixString(Armazem) & "' "
            End If
        End If

        ' The summary is never left empty; the F0598 string stands for "no criteria".
        If FiltroArtAplicados = "" Then FiltroArtAplicados = Funções.LoadString("F0598")

        ' Setting DialogResult closes the modal dialog with OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Opens the shared hierarchy picker at level 1, preselecting the current class. Nível1 is
    ''' assigned only when a class is set, so the picker otherwise keeps its value from a previous
    ''' use. Choosing the same node changes nothing; a different class clears family and subfamily
    ''' and reloads the texts.
    ''' </summary>
    Public Sub SeleccionarClasse()
        With Principal.SelNormaMateriais
            .Parametrização = False
            .Nível = 1
            If CodClasse.Tag <> "" Then .Nível1 = CStr(CodClasse.Tag)

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                If CodClasse.Tag <> .TVParam.SelectedNode.Tag Then
                    CodClasse.Tag = .TVParam.SelectedNode.Tag
                    CodFamilia.Tag = ""
                    CodSubFamilia.Tag = ""
                    CarregarMestreArtigos()
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Level 2 picker: the selected node is a family, and its parent node carries the class code,
    ''' so both Tags are updated together and the subfamily is cleared.
    ''' </summary>
    Public Sub SeleccionarFamilia()
        With Principal.SelNormaMateriais
            .Parametrização = False
            .Nível = 2

            If CodClasse.Tag <> "" Then .Nível1 = CStr(CodClasse.Tag)
            If CodFamilia.Tag <> "" Then .Nível2 = CStr(CodFamilia.Tag)

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                If CodFamilia.Tag <> .TVParam.SelectedNode.Tag Then
                    CodClasse.Tag = .TVParam.SelectedNode.Parent.Tag
                    CodFamilia.Tag = .TVParam.SelectedNode.Tag
                    CodSubFamilia.Tag = ""
                    CarregarMestreArtigos()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Single-selection object picker; the code is the text of the first selected item.
    ''' CarregarObjecto then reloads, because that code differs from the cached record.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            .MultiObjectos = False

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Level 3 picker: the subfamily node's parent holds the family and its grandparent the class,
    ''' so all three Tags are set from one selection.
    ''' </summary>
    Public Sub SeleccionarSubFamilia()
        With Principal.SelNormaMateriais
            .Parametrização = False
            .Nível = 3

            If CodClasse.Tag <> "" Then .Nível1 = CStr(CodClasse.Tag)
            If CodFamilia.Tag <> "" Then .Nível2 = CStr(CodFamilia.Tag)
            If CodSubFamilia.Tag <> "" Then .Nível3 = CStr(CodSubFamilia.Tag)

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                If CodSubFamilia.Tag <> .TVParam.SelectedNode.Tag Then
                    CodClasse.Tag = .TVParam.SelectedNode.Parent.Parent.Tag
                    CodFamilia.Tag = .TVParam.SelectedNode.Parent.Tag
                    CodSubFamilia.Tag = .TVParam.SelectedNode.Tag
                    CarregarMestreArtigos()
                End If
            End If
        End With
    End Sub
#End Region

End Class
