' Edits rows of the Substitutos table, each linking an article to a substitute article with
' restriction text and an inverse-relation flag. The form's Tag picks the mode:
' "AbrirArtSubstituto" browses and updates the rows listed in ArtSubstitutos.ListView, and
' "IncluirArtSubstituto" inserts new rows, appends them to that list and extends its print and
' data filters. Each code text box keeps the resolved article code in its Tag and the article's
' text in Text, and CarregarArtigo and CarregarArtigoSubstituto turn one into the other. Saving
' always runs ValidarDados first, then an insert or update, then VerificarRelacaoInversa when the
' inverse box is checked. The Alterar flag stops the change handlers from enabling Aplicar while
' the form fills its own fields.
Imports ObsaRen

Public Class RegArtSubstituto

    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' While False, the TextChanged and CheckedChanged handlers leave Aplicar alone, so fields
    ''' filled by code do not count as pending user edits. LerArtSubstituto and the include-mode
    ''' reset in Aplicar_Click clear it and then restore it.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Replaced by Propriedades.MateriaisParam on Load; the value created here is only a
    ''' placeholder until then.
    ''' </summary>
    Private MateriaisParam As New MateriaisParam

    Private NClasse As Integer = 0                              ' Variáveis que vão conter o limite da máscara
    Private NFamilia As Integer = 0                             ' de introdução do código dos artigos
    Private NSubFamilia As Integer = 0                          '

    ''' <summary>
    ''' Index of the current item in ArtSubstitutos.ListView. Only AbrirArtSusbstituto and the Move
    ''' handlers set it, so in include mode it stays 0.
    ''' </summary>
    Private Reg As Integer
    ''' <summary>
    ''' Item count captured once in AbrirArtSusbstituto; the Move handlers use it as the upper
    ''' bound.
    ''' </summary>
    Private TotalReg As Integer

    ''' <summary>
    ''' Cached article record: CarregarArtigo queries again only when its CodArtigo differs from the
    ''' text box Tag.
    ''' </summary>
    Private RegArtigo As Functions.Artigo
    Private RegArtigoSubstituto As Functions.Artigo

    ''' <summary>
    ''' Key of the row as last read from or saved to Substitutos. It is used in the WHERE clause of updates and
    ''' in the duplicate check. It stays empty in include mode.
    ''' </summary>
    Private CodIntArtigo As String = String.Empty
    ''' <summary>
    ''' Partner of CodIntArtigo: the substitute code of the row as last read or saved, taken from
    ''' the list item's Tag.
    ''' </summary>
    Private CodIntArtigoSubstituto As String = String.Empty

    Private Sub RegArtSubstituto_Load(sender As Object, e As EventArgs) _
                                      Handles MyBase.Load
        ' Load must read the parameters before the mask positions below are computed from them.
        MateriaisParam = Propriedades.MateriaisParam                ' Validações de parametros

        With Funções
            Artigo.Text = .LoadString("F0045")
            ArtSubstituto.Text = .LoadString("F3164")
            LBRestricoes.Text = .LoadString("F3160") & ":"
            CBRelacaoInversa.Text = .LoadString("F3165")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With

        If Propriedades.PontosAutoCodArtigo = True Then
            NClasse = MateriaisParam.NroCodClasse
            ' Each boundary adds 1 for the dot inserted after the previous segment. Example: with
            ' NroCodClasse 2, NroCodFamilia 3 and NroCodSubFamilia 2, the values are NClasse 2,
            ' NFamilia 6 and NSubFamilia 9, so "AB" becomes "AB." and "AB.CDE" becomes "AB.CDE.".
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ' In open mode the main article cannot be changed; only the substitute, the restrictions
        ' and the flag are editable. AbrirArtSusbstituto needs an item already selected in the
        ' list.
        If Me.Tag = "AbrirArtSubstituto" Then
            Me.Text = Funções.LoadString("F3161")
            Artigo.Enabled = False
            CodArtigo.Enabled = False
            AbrirArtSusbstituto()
            ' Filling the fields can raise TextChanged and enable Aplicar, so it is turned off
            ' here and the form starts with nothing pending.
            Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirArtSubstituto" Then
            Me.Text = Funções.LoadString("F3166")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' Include mode starts from whatever code CodArtigo.Tag holds, and CarregarArtigo shows
            ' that record's text.
            CarregarArtigo()
            Aplicar.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Saves without closing the form. Both branches need the MAT011 access check to pass first.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click
        If Me.Tag = "AbrirArtSubstituto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT011", True) = True Then
                If GravarArtSubstituto() = True Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "IncluirArtSubstituto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT011", True) = True Then
                If IncluirArtSubstituto() = True Then
                    ' Limpar campos
                    Alterar = False
                    ' An empty Tag makes CarregarArtigoSubstituto load the record for an empty
                    ' code, which clears the substitute shown.
                    CodArtSubstituto.Tag = ""
                    CarregarArtigoSubstituto()

                    Restricoes.Text = ""

                    CBRelacaoInversa.Checked = False

                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
    End Sub
    Private Sub Artigo_Click(sender As Object, e As EventArgs) Handles Artigo.Click
        SeleccionarArtigo()
        CodArtigo.Focus()
    End Sub
    Private Sub ArtSubstituto_Click(sender As Object, e As EventArgs) Handles ArtSubstituto.Click
        SeleccionarArtigoSubstituto()
        CodArtSubstituto.Focus()
    End Sub
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        ' Closes the dialog without saving; pending changes are dropped with no prompt.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub CBRelacaoInversa_CheckedChanged(sender As Object, e As EventArgs) Handles CBRelacaoInversa.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub
    Private Sub CodArtigo_GotFocus(sender As Object, e As EventArgs) Handles CodArtigo.GotFocus, CodArtSubstituto.GotFocus
        ' Shared by both code boxes, so focusing either one selects its whole text for overtyping.
        DirectCast(sender, TextBox).SelectAll()
    End Sub
    Private Sub CodArtigo_KeyDown(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarArtigo()
        End If
    End Sub
    Private Sub CodArtigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodArtigo.KeyPress
        ' Typing a dot means the text no longer names the loaded article. Clearing Tag makes
        ' LostFocus take the typed text as the new search code.
        If e.KeyChar = "." Then CodArtigo.Tag = ""
    End Sub
    Private Sub CodArtigo_KeyUp(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyUp

        If Propriedades.PontosAutoCodArtigo Then
            If Not e.KeyCode = Keys.Back And Not e.KeyCode = Keys.Left And Not e.KeyCode = Keys.Right Then
                ' Adds the separator only when the caret is at the end of the text and exactly on
                ' a segment boundary. Back, Left and Right are excluded so that deleting a dot
                ' does not add it back. Moving SelectionStart to the end keeps typing after the
                ' inserted dot.
                If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length

                ElseIf CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length

                ElseIf CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text = CodArtigo.Text & "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length

                End If
            End If
        End If

    End Sub
    Private Sub CodArtigo_LostFocus(sender As Object, e As EventArgs) Handles CodArtigo.LostFocus
        ' Decides which code CarregarArtigo will look up. Empty text clears the code. If the text
        ' still begins with Tag, the loaded article is kept; otherwise the typed text becomes the
        ' code. Example: Tag "AB.001" with text "AB.0" sets Tag to "AB.0".
        If CodArtigo.Text = "" Then
            CodArtigo.Tag = ""
        Else
            If CodArtigo.Tag <> "" Then
                ' Verificar se o que está na text box foi alterado em relação ao que estava
                ' Se tiver sido alterado fazer a pesquisa pelos códigos começados
                ' se pressionar uma letra e o que está lá já é um substituto não é preciso
                ' fazer nem limpar o substituto para fazer a pesquisa

                If CodArtigo.Text.StartsWith(CodArtigo.Tag) = False Then CodArtigo.Tag = CodArtigo.Text
            Else
                CodArtigo.Tag = CodArtigo.Text
            End If
        End If

        ' Runs on every focus loss; it only queries again when Tag differs from the cached
        ' record's code.
        CarregarArtigo()
    End Sub
    Private Sub CodArtigo_TextChanged(sender As Object, e As EventArgs) Handles CodArtigo.TextChanged, CodArtSubstituto.TextChanged
        ' Any edit, typed or set by code, marks the form as changed unless Alterar is off.
        If Alterar Then Aplicar.Enabled = True

        ' Limpar o tag quando apagamos o texto de forma apagar o substituto
        With DirectCast(sender, TextBox)
            ' Tag is dropped once the text no longer starts with it. LostFocus then treats the
            ' text as a new search and does not keep the old article.
            If Not String.IsNullOrEmpty(CStr(.Tag)) Then
                If .Text.StartsWith(CStr(.Tag)) = False Then .Tag = ""
            End If
        End With
    End Sub
    Private Sub CodArtSubstituto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodArtSubstituto.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarArtigoSubstituto()
        End If
    End Sub
    Private Sub CodArtSubstituto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodArtSubstituto.KeyPress
        If e.KeyChar = "." Then CodArtSubstituto.Tag = ""
    End Sub
    ''' <summary>
    ''' Same auto-dot rule as CodArtigo_KeyUp, applied to the substitute code with the same segment
    ''' positions.
    ''' </summary>
    Private Sub CodArtSubstituto_KeyUp(sender As Object, e As KeyEventArgs) Handles CodArtSubstituto.KeyUp

        If Propriedades.PontosAutoCodArtigo Then
            If Not e.KeyCode = Keys.Back And Not e.KeyCode = Keys.Left And Not e.KeyCode = Keys.Right Then

                If CodArtSubstituto.SelectionStart = NClasse And CodArtSubstituto.Text.Length = CodArtSubstituto.SelectionStart Then
                    CodArtSubstituto.Text = CodArtSubstituto.Text & "."
                    CodArtSubstituto.SelectionStart = CodArtSubstituto.Text.Length

                ElseIf CodArtSubstituto.SelectionStart = NFamilia And CodArtSubstituto.Text.Length = CodArtSubstituto.SelectionStart Then
                    CodArtSubstituto.Text = CodArtSubstituto.Text & "."
                    CodArtSubstituto.SelectionStart = CodArtSubstituto.Text.Length

                ElseIf CodArtSubstituto.SelectionStart = NSubFamilia And CodArtSubstituto.Text.Length = CodArtSubstituto.SelectionStart Then
                    CodArtSubstituto.Text = CodArtSubstituto.Text & "."
                    CodArtSubstituto.SelectionStart = CodArtSubstituto.Text.Length

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same resolution as CodArtigo_LostFocus, applied to the substitute field.
    ''' </summary>
    Private Sub CodArtSubstituto_LostFocus(sender As Object, e As EventArgs) Handles CodArtSubstituto.LostFocus
        If CodArtSubstituto.Text = "" Then
            CodArtSubstituto.Tag = ""
        Else
            If CodArtSubstituto.Tag <> "" Then
                ' Verificar se o que está na text box foi alterado em relação ao que estava
                ' Se tiver sido alterado fazer a pesquisa pelos códigos começados
                ' se pressionar uma letra e o que está lá já é um substituto não é preciso
                ' fazer nem limpar o substituto para fazer a pesquisa

                If CodArtSubstituto.Text.StartsWith(CodArtSubstituto.Tag) = False Then CodArtSubstituto.Tag = CodArtSubstituto.Text
            Else
                CodArtSubstituto.Tag = CodArtSubstituto.Text
            End If
        End If

        CarregarArtigoSubstituto()
    End Sub
    ''' <summary>
    ''' Every Move handler uses the same pattern. The box style combines AbortRetryIgnore (2) and
    ''' OkCancel (1) into 3, which is YesNoCancel. Cancel stays on the record. No discards the
    ''' edits. Yes saves first and moves only if the access check and the save both succeed. At the
    ''' boundary the handler beeps and does nothing else.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        Dim Continua As Boolean = True

        ' Reg = 0 means the first item is already current.
        If Not Reg = 0 Then
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continua = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Continua = True
                    Case MsgBoxResult.Yes
                        Continua = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT011", True) = True Then
                            If GravarArtSubstituto() = True Then
                                Aplicar.Enabled = False
                                Continua = True
                            End If
                        End If
                End Select
            End If

            If Continua = True Then
                Reg = 0
                With ArtSubstitutos.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                    ' The row key comes from the list item: Text holds the article code and Tag
                    ' holds the substitute code. LerArtSubstituto then reloads the fields from the
                    ' table using that key.
                    CodIntArtigo = .Items(Reg).Text
                    CodIntArtigoSubstituto = .Items(Reg).Tag

                    LerArtSubstituto()
                End With
                ' Shown one-based, for example Reg 0 of 5 items displays "1 / 5".
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim Continua As Boolean = True

        ' TotalReg - 1 is the last index, for example 4 when there are 5 items.
        If Not Reg = TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continua = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Continua = True
                    Case MsgBoxResult.Yes
                        Continua = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT011", True) = True Then
                            If GravarArtSubstituto() = True Then
                                Aplicar.Enabled = False
                                Continua = True
                            End If
                        End If
                End Select
            End If

            If Continua = True Then
                Reg = TotalReg - 1
                With ArtSubstitutos.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                    CodIntArtigo = .Items(Reg).Text
                    CodIntArtigoSubstituto = .Items(Reg).Tag

                    LerArtSubstituto()
                End With
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        Dim Continua As Boolean = True

        ' Stops at the last index, so Reg + 1 never goes past the list.
        If Not Reg = TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continua = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Continua = True
                    Case MsgBoxResult.Yes
                        Continua = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT011", True) = True Then
                            If GravarArtSubstituto() = True Then
                                Aplicar.Enabled = False
                                Continua = True
                            End If
                        End If
                End Select
            End If

            If Continua = True Then
                Reg += 1
                With ArtSubstitutos.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                    CodIntArtigo = .Items(Reg).Text
                    CodIntArtigoSubstituto = .Items(Reg).Tag

                    LerArtSubstituto()
                End With
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        Dim Continua As Boolean = True

        ' Stops at index 0, so Reg - 1 never goes below zero.
        If Not Reg = 0 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continua = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Continua = True
                    Case MsgBoxResult.Yes
                        Continua = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT011", True) Then
                            If GravarArtSubstituto() Then
                                Aplicar.Enabled = False
                                Continua = True
                            End If
                        End If
                End Select
            End If

            If Continua = True Then
                Reg -= 1
                With ArtSubstitutos.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                    CodIntArtigo = .Items(Reg).Text
                    CodIntArtigoSubstituto = .Items(Reg).Tag
                    LerArtSubstituto()
                End With
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' In open mode the dialog closes right away when nothing is pending, and saves first when
    ''' Aplicar is enabled. A failed save or a denied access check keeps the dialog open.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        If Me.Tag = "AbrirArtSubstituto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT011", True) Then
                If Aplicar.Enabled = True Then
                    If GravarArtSubstituto() Then
                        DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        ' Include mode always attempts an insert on OK, even if Aplicar already added rows; a
        ' validation failure keeps the dialog open.
        If Me.Tag = "IncluirArtSubstituto" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT011", True) Then
                If IncluirArtSubstituto() Then
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
    End Sub

    Private Sub Restricoes_GotFocus(sender As Object, e As EventArgs) Handles Restricoes.GotFocus
        Restricoes.SelectAll()
    End Sub

    Private Sub Restricoes_TextChanged(sender As Object, e As EventArgs) Handles Restricoes.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Starts open mode at the list's first selected item; SelectedItems(0) throws if none is
    ''' selected. TotalReg is taken here and not updated later.
    ''' </summary>
    Public Sub AbrirArtSusbstituto()
        With ArtSubstitutos.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count

            Registo.Text = Reg + 1 & " / " & TotalReg

            CodIntArtigo = .Items(Reg).Text
            CodIntArtigoSubstituto = .Items(Reg).Tag

            LerArtSubstituto()
        End With
    End Sub

    ''' <summary>
    ''' Queries the shared loader only when no record is cached or Tag names another code, so
    ''' repeated focus losses do not query again. Inactive articles are shown in gray. Tag is
    ''' written back from the record before Text, because the TextChanged handler compares the new
    ''' text against Tag.
    ''' </summary>
    Public Sub CarregarArtigo()
        With RegArtigo
            If String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> CodArtigo.Tag Then
                .CodArtigo = CodArtigo.Tag
                Funções.CarregarArtigo(RegArtigo, Principal.Utilizador)
            End If

            Select Case .Inactivo
                Case True
                    CodArtigo.ForeColor = Color.Gray
                Case False
                    CodArtigo.ForeColor = System.Drawing.SystemColors.WindowText
            End Select

            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
        End With
    End Sub
    ''' <summary>
    ''' Same as CarregarArtigo, for the substitute field and its RegArtigoSubstituto cache.
    ''' </summary>
    Public Sub CarregarArtigoSubstituto()
        With RegArtigoSubstituto
            If String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> CodArtSubstituto.Tag Then
                .CodArtigo = CodArtSubstituto.Tag
                Funções.CarregarArtigo(RegArtigoSubstituto, Principal.Utilizador)
            End If

            Select Case .Inactivo
                Case True
                    CodArtSubstituto.ForeColor = Color.Gray
                Case False
                    CodArtSubstituto.ForeColor = System.Drawing.SystemColors.WindowText
            End Select

            CodArtSubstituto.Tag = .CodArtigo
            CodArtSubstituto.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Updates the row identified by the stored CodInt keys, not by the field values, so changing
    ''' the substitute rewrites that row's key. On success the stored keys move to the new codes, so
    ''' later saves and the duplicate check in ValidarDados use them. Returns False when validation
    ''' fails or BDActualizar reports failure.
    ''' </summary>
    Public Function GravarArtSubstituto() As Boolean
        Dim BaseDados(3) As Functions.Param

        If ValidarDados() Then
            BaseDados(0).Campo = "CodArtigo"
            BaseDados(0).Tipo = DbType.String
            BaseDados(0).Valor = CodArtigo.Tag

            BaseDados(1).Campo = "CodArtSbs"
            BaseDados(1).Tipo = DbType.String
            BaseDados(1).Valor = CodArtSubstituto.Tag

            BaseDados(2).Campo = "TxtArtSbs"
            BaseDados(2).Tipo = DbType.String
            BaseDados(2).Valor = Restricoes.Text

            BaseDados(3).Campo = "FlgArtSbs"
            BaseDados(3).Tipo = DbType.Boolean
            BaseDados(3).Valor = CBRelacaoInversa.Checked

            ' The WHERE clause is built by concatenation, with FixString applied to the old key
            ' values.
            If Funções.BDActualizar("Substitutos", BaseDados, "CodArtigo = '" & Funções.FixString(CodIntArtigo) & "' AND CodArtSbs = '" & Funções.FixString(CodIntArtigoSubstituto) & "'") Then

                CodIntArtigo = CStr(CodArtigo.Tag)
                CodIntArtigoSubstituto = CStr(CodArtSubstituto.Tag)

                ' The inverse row is only written when the box is checked; unchecking it does not
                ' remove an existing inverse row.
                If CBRelacaoInversa.Checked Then VerificarRelacaoInversa()

                ' Refreshes the current list item so it matches the saved row, without reloading
                ' the list.
                With ArtSubstitutos.ListView.Items(Reg)
                    .Tag = CodArtSubstituto.Tag
                    .Text = CodArtigo.Tag
                    .SubItems(1).Text = RegArtigoSubstituto.Texto
                    ' Only the first line of the restrictions goes in the column. Example: "New
                    ' stock only" plus a line break plus "Check batch" shows "New stock only".
                    ' Single-line text is trimmed; the first-line case is not.
                    If Restricoes.Text.Contains(Environment.NewLine) Then
                        .SubItems(2).Text = Restricoes.Text.Substring(0, Restricoes.Text.IndexOf(Environment.NewLine))
                    Else
                        .SubItems(2).Text = Restricoes.Text.Trim
                    End If

                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With

                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Inserts a new row from the field values. CodIntArtigo and CodIntArtigoSubstituto stay empty
    ''' here, so ValidarDados always runs its duplicate query in this mode. On success the row is
    ''' added to the parent list and both parent filters are extended.
    ''' </summary>
    Public Function IncluirArtSubstituto() As Boolean
        Dim BaseDados(3) As Functions.Param

        If ValidarDados() Then
            BaseDados(0).Campo = "CodArtigo"
            BaseDados(0).Tipo = DbType.String
            BaseDados(0).Valor = CodArtigo.Tag

            BaseDados(1).Campo = "CodArtSbs"
            BaseDados(1).Tipo = DbType.String
            BaseDados(1).Valor = CodArtSubstituto.Tag

            BaseDados(2).Campo = "TxtArtSbs"
            BaseDados(2).Tipo = DbType.String
            BaseDados(2).Valor = Restricoes.Text

            BaseDados(3).Campo = "FlgArtSbs"
            BaseDados(3).Tipo = DbType.Boolean
            BaseDados(3).Valor = CBRelacaoInversa.Checked

            If Funções.BDInserir("Substitutos", BaseDados) = True Then

                If CBRelacaoInversa.Checked Then VerificarRelacaoInversa()

                Dim Item As New ListViewItem With {.Tag = CodArtSubstituto.Tag, .Text = CodArtigo.Tag}
                Item.SubItems.Add(RegArtigoSubstituto.Texto)

                If Restricoes.Text.Contains(Environment.NewLine) Then
                    Item.SubItems.Add(Restricoes.Text.Substring(0, Restricoes.Text.IndexOf(Environment.NewLine)))
                Else
                    Item.SubItems.Add(Restricoes.Text.Trim)
                End If

                ' Items.Add returns the added item, which is then selected and scrolled into view.
                Item = ArtSubstitutos.ListView.Items.Add(Item)

                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If


                ' Filtro de impressão
                ArtSubstitutos.CondImprimir &= IIf(ArtSubstitutos.CondImprimir = "", "", "OR ") & "({Substitutos.CodArtigo} = '" & Funções.FixString(CodArtigo.Tag) & "' AND {Substitutos.CodArtSbs} = '" & Funções.FixString(CodArtSubstituto.Tag) & "') "

                ' Filtro de dados
                ArtSubstitutos.FiltroArtSubstituto &= IIf(ArtSubstitutos.FiltroArtSubstituto = "", "", Environment.NewLine) &
                    IIf(ArtSubstitutos.FiltroArtSubstituto.Contains(Funções.LoadString("F3163") & ": " & RegArtigo.Texto) = False, Funções.LoadString("F3163") & ": " & RegArtigo.Texto, "")

                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Alterar is off for the whole method, so filling the fields does not enable Aplicar. When no
    ''' row matches the stored keys, the fields keep their previous values. Field errors are shown
    ''' in the Erro dialog and are not passed on.
    ''' </summary>
    Public Sub LerArtSubstituto()
        Dim StrSql As String = String.Empty

        Alterar = False

        StrSql = "SELECT TxtArtSbs, FlgArtSbs " &
                 "FROM Substitutos " &
                 "WHERE CodArtigo = '" & Funções.FixString(CodIntArtigo) & "' AND CodArtSbs = '" & Funções.FixString(CodIntArtigoSubstituto) & "'"

        Using BaseDados As DataSet = Funções.BDSelect(StrSql)
            If BaseDados.Tables.Count <> 0 AndAlso BaseDados.Tables(0).Rows.Count <> 0 Then
                Try
                    With BaseDados.Tables(0).Rows(0)
                        ' Tags are set before loading so each loader resolves the stored key
                        ' codes, not what was typed earlier.
                        CodArtigo.Tag = CodIntArtigo
                        CarregarArtigo()

                        CodArtSubstituto.Tag = CodIntArtigoSubstituto
                        CarregarArtigoSubstituto()

                        ' Null columns fall back to empty text and an unchecked box.
                        Restricoes.Text = IIf(.IsNull("TxtArtSbs") = False, .Item("TxtArtSbs"), "")
                        CBRelacaoInversa.Checked = IIf(.IsNull("FlgArtSbs") = False, .Item("FlgArtSbs"), False)
                    End With
                Catch ex As Exception
                    With New Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If

            BaseDados.Clear()
        End Using

        ' Restored even when the query found no row.
        Alterar = True
    End Sub

    ''' <summary>
    ''' Uses the shared selection dialog from Principal, first reset to single selection with its
    ''' object filter cleared. On OK the first selected item's Tag becomes the article code.
    ''' </summary>
    Public Sub SeleccionarArtigo()
        With Principal.SelArtigos
            .MultiArtigos = False
            .CodigoOT = ""
            .CodObjecto.Tag = ""
            .CodObjecto.Text = ""

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodArtigo.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Tag
                CarregarArtigo()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same dialog and reset as SeleccionarArtigo, for the substitute field.
    ''' </summary>
    Public Sub SeleccionarArtigoSubstituto()
        With Principal.SelArtigos
            .MultiArtigos = False
            .CodigoOT = ""
            .CodObjecto.Tag = ""
            .CodObjecto.Text = ""

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodArtSubstituto.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Tag
                CarregarArtigoSubstituto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The checks run in order, and the first failure shows a message, focuses the field at fault
    ''' and returns False. An empty Tag, blank text or "&lt;--&gt;" counts as no article. Inactive
    ''' articles are rejected only in include mode, so existing rows that use them can still be
    ''' edited.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        If CodArtigo.Tag = "" Or CodArtigo.Text.Trim = "" Or CodArtigo.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodArtigo.Focus()
            Return False
        End If

        If RegArtigo.Inactivo And Me.Tag = "IncluirArtSubstituto" Then
            MsgBox(Funções.LoadString("F3064"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodArtigo.Focus()
            Return False
        End If

        If CodArtSubstituto.Tag = "" Or CodArtSubstituto.Text.Trim = "" Or CodArtSubstituto.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F3162"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodArtSubstituto.Focus()
            Return False
        End If

        If RegArtigoSubstituto.Inactivo And Me.Tag = "IncluirArtSubstituto" Then
            MsgBox(Funções.LoadString("F3064"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodArtSubstituto.Focus()
            Return False
        End If

        ' An article cannot be its own substitute.
        If CodArtigo.Tag = CodArtSubstituto.Tag Then
            MsgBox(Funções.LoadString("F3168"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodArtSubstituto.Focus()
            Return False
        End If

        ' The duplicate query runs only when the key differs from the stored row key. Saving an
        ' unchanged key therefore does not flag the row itself. Example: editing A→B into A→C
        ' checks whether A→C already exists.
        If CodArtigo.Tag <> CodIntArtigo Or CodArtSubstituto.Tag <> CodIntArtigoSubstituto Then
            Dim StrSql As String = "SELECT CodArtigo " &
                                   "FROM Substitutos " &
                                   "WHERE CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' AND CodArtSbs = '" & Funções.FixString(CodArtSubstituto.Tag) & "'"

            Using BaseDados As DataSet = Funções.BDSelect(StrSql)
                If BaseDados.Tables.Count <> 0 AndAlso BaseDados.Tables(0).Rows.Count <> 0 Then
                    MsgBox(Funções.LoadString("F3167"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    CodArtSubstituto.Focus()
                    BaseDados.Clear()
                    Return False
                End If

                BaseDados.Clear()
            End Using
        End If

        Return True
    End Function
    ''' <summary>
    ''' Keeps the mirror row (substitute → article) with the same restrictions and flag. With no
    ''' mirror row, one is inserted. An existing mirror row is updated only when its flag differs
    ''' from the checkbox. Its restrictions are not synced when the flags match. A null flag or a
    ''' conversion error leaves it untouched. Insert and update results are not checked.
    ''' </summary>
    Public Sub VerificarRelacaoInversa()
        Dim BaseDados(3) As Functions.Param
        Dim CopiasCheckBoxArtSubstituto As Boolean = False
        Dim ValorCheckBoxArtSubstituto As Boolean = False

        Dim StrSql As String = "SELECT FlgArtSbs " &
                               "FROM Substitutos " &
                               "WHERE CodArtigo = '" & Funções.FixString(CodArtSubstituto.Tag) & "' AND CodArtSbs = '" & Funções.FixString(CodArtigo.Tag) & "'"

        Using BaseDados1 As DataSet = Funções.BDSelect(StrSql)

            If BaseDados1.Tables.Count <> 0 AndAlso BaseDados1.Tables(0).Rows.Count <> 0 Then
                CopiasCheckBoxArtSubstituto = True
                Try
                    ' Callers invoke this only when the box is checked, so a difference here means
                    ' the stored mirror flag is False.
                    If BaseDados1.Tables(0).Rows(0).IsNull("FlgArtSbs") = False AndAlso CBool(BaseDados1.Tables(0).Rows(0).Item("FlgArtSbs")) <> CBRelacaoInversa.Checked Then
                        ValorCheckBoxArtSubstituto = True
                    End If
                Catch ex As Exception

                End Try
            End If
            BaseDados1.Clear()
        End Using

        BaseDados(0).Campo = "CodArtigo"
        BaseDados(0).Tipo = DbType.String
        BaseDados(0).Valor = CodArtSubstituto.Tag

        BaseDados(1).Campo = "CodArtSbs"
        BaseDados(1).Tipo = DbType.String
        BaseDados(1).Valor = CodArtigo.Tag

        BaseDados(2).Campo = "TxtArtSbs"
        BaseDados(2).Tipo = DbType.String
        BaseDados(2).Valor = Restricoes.Text

        BaseDados(3).Campo = "FlgArtSbs"
        BaseDados(3).Tipo = DbType.Boolean
        BaseDados(3).Valor = CBRelacaoInversa.Checked


        ' CopiasCheckBoxArtSubstituto is True only when the mirror row was found by the query
        ' above.
        If Not CopiasCheckBoxArtSubstituto Then
            Funções.BDInserir("Substitutos", BaseDados)
        Else
            If ValorCheckBoxArtSubstituto Then
                Funções.BDActualizar("Substitutos", BaseDados, "CodArtigo = '" & Funções.FixString(CodArtSubstituto.Tag) & "' AND CodArtSbs = '" & Funções.FixString(CodArtigo.Tag) & "'")

            End If

        End If

    End Sub

End Class
