' A modal filter dialog for stock lots: the user picks an article, a lot-code pattern, a validity
' date range and a balance option, and searching turns these into three outputs at once. Condicao
' gets a SQL WHERE fragment, Lotes.CondImprimir the same filter in report-formula syntax with
' braced field names, and Lotes.FiltroLotes a readable description, after which the dialog closes
' with OK. The confirmed article code is kept in CodArtigo.Tag while CodArtigo.Text shows the
' loaded article's text, and the Tag is updated by the selection dialog and by the focus and
' typing handlers. The caller sets Armazem before showing the form and reads the outputs
' afterwards.
Imports ObsaRen.Functions

Public Class ConjuntoLotes
    Dim ReadOnly Funcoes As New ObsaRen.Functions
    Dim ReadOnly Propriedades As New ObsaRen.Properties

    ''' <summary>
    ''' Caret positions where a dot is auto-inserted in the article code; e.g. class 2, family 3 and
    ''' subfamily 2 digits give 2, 6 and 9, so typing "AB" becomes "AB." and "AB.CDE" becomes
    ''' "AB.CDE.".
    ''' </summary>
    Dim NClasse As Integer = 0
    Dim NFamilia As Integer = 0
    Dim NSubFamilia As Integer = 0
    Dim MateriaisParam As New ObsaRen.MateriaisParam

    ''' <summary>
    ''' Last loaded article; CarregarArtigo compares its code with CodArtigo.Tag to skip a reload
    ''' when the code is unchanged.
    ''' </summary>
    Dim RegArtigo As Artigo
    Public Armazem As String = String.Empty
    Public Condicao As String = String.Empty

    Private Sub ConjuntoLotes_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the dialog as cancelled, so the caller gets no new filter.
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.Cancel
    End Sub

    Private Sub ConjuntoLotes_Load(sender As Object, e As EventArgs) Handles Me.Load
        Funcoes.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        MateriaisParam = Propriedades.MateriaisParam

        With Funcoes
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            Text = .LoadString("F3411")

            Limpar.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")

            CBListagem.Text = .LoadString("F1086")
            Artigo.Text = .LoadString("F0045")
            LBCodLote.Text = .LoadString("F3368") & ":"
            LBData.Text = .LoadString("F0254") & ":"
            LBDE.Text = .LoadString("F0006") & ":"
            LBA.Text = .LoadString("F0007") & ":"
            CBLoteSemSaldo.Text = .LoadString("F3412")
            CBLoteComSaldo.Text = .LoadString("F5055")
        End With

        ' The positions are set only when automatic dots are enabled; otherwise they stay 0 and
        ' CodArtigo_KeyUp ignores them anyway.
        If Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If
    End Sub

    Private Sub Artigo_Click(sender As Object, e As EventArgs) Handles Artigo.Click
        SeleccionarArtigo()
        ' Moving focus back to the code box also fires CodArtigo_GotFocus, which selects the
        ' loaded text.
        CodArtigo.Focus()
    End Sub

    Private Sub CBListagem_CheckedChanged(sender As Object, e As EventArgs) Handles CBListagem.CheckedChanged
        ' With the listing option checked the article fields are disabled, and ProcurarRegistos
        ' skips the article filter because it tests CodArtigo.Enabled.
        Artigo.Enabled = Not CBListagem.Checked
        CodArtigo.Enabled = Not CBListagem.Checked
    End Sub

    Private Sub CBListagem_KeyDown(sender As Object, e As KeyEventArgs) Handles CBLoteComSaldo.KeyDown, CBLoteSemSaldo.KeyDown, CBListagem.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub CodArtigo_GotFocus(sender As Object, e As EventArgs) Handles CodArtigo.GotFocus
        CodArtigo.SelectAll()
    End Sub

    Private Sub CodArtigo_KeyDown(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarArtigo()
        End If
    End Sub

    Private Sub CodArtigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodArtigo.KeyPress
        ' Typing a dot drops the confirmed code, so on leaving the box the typed text is taken as
        ' the new code.
        If e.KeyChar = "." Then CodArtigo.Tag = ""
    End Sub

    Private Sub CodArtigo_KeyUp(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyUp
        If Propriedades.PontosAutoCodArtigo Then
            ' Deletion and arrow keys never add a dot, which lets the user remove an automatic dot
            ' without it reappearing.
            If e.KeyCode = Keys.Back Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Then
                'Não Faz Nada
            Else
                ' A dot is appended only when the caret sits at the end of the text and exactly on
                ' a segment boundary.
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
        ' Empty text clears the code; text that still starts with the confirmed code keeps it; any
        ' other text becomes the new code before the article is reloaded.
        If CodArtigo.Text = "" Then
            CodArtigo.Tag = ""
        ElseIf CodArtigo.Tag <> "" Then
            If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then CodArtigo.Tag = CodArtigo.Text
        Else
            CodArtigo.Tag = CodArtigo.Text
        End If

        CarregarArtigo()
    End Sub

    Private Sub CodArtigo_TextChanged(sender As Object, e As EventArgs) Handles CodArtigo.TextChanged
        ' Tag starts as Nothing, and StartsWith with a null argument throws, hence the guard;
        ' edits that break the code prefix discard the confirmed code.
        If CodArtigo.Tag IsNot Nothing Then
            If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then CodArtigo.Tag = ""
        End If
    End Sub

    Private Sub CodLote_GotFocus(sender As Object, e As EventArgs) Handles CodLote.GotFocus
        CodLote.SelectAll()
    End Sub

    Private Sub CodLote_KeyDown(sender As Object, e As KeyEventArgs) Handles CodLote.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub DataInicio_KeyDown(sender As Object, e As KeyEventArgs) Handles DataInicio.KeyDown, DataFim.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click
        LimparFiltro()
    End Sub

    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    Sub CarregarArtigo()
        With RegArtigo
            ' The article is reloaded only when it has no code or the code in Tag differs;
            ' afterwards Tag takes the loaded code, the box shows its text in upper case, and
            ' inactive articles are greyed.
            If String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> CodArtigo.Tag Then
                .CodArtigo = CodArtigo.Tag
                Funcoes.CarregarArtigoArmazem(RegArtigo, Armazem, Principal.Utilizador)
            End If
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
            CodArtigo.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
        End With
    End Sub

    ''' <summary>
    ''' Resets only the controls; Condicao and the Lotes fields are rebuilt on the next search.
    ''' </summary>
    Sub LimparFiltro()
        CBListagem.Checked = False
        CodArtigo.Tag = ""
        CodArtigo.Text = ""
        CodLote.Text = ""
        DataInicio.DateValue = ""
        DataFim.DateValue = ""
        CBLoteSemSaldo.Checked = False
        CBLoteComSaldo.Checked = False
    End Sub

    Sub ProcurarRegistos()
        ' Checks run in order: invalid start date, invalid end date, start later than end; each
        ' shows a message, focuses the field and returns without setting DialogResult, so the
        ' dialog stays open.
        If String.IsNullOrEmpty(DataInicio.DateValue) = False And IsDate(DataInicio.DateValue) = False Then
            MsgBox(Funcoes.LoadString("F0019"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataInicio.Focus()
            Exit Sub
        ElseIf String.IsNullOrEmpty(DataFim.DateValue) = False And IsDate(DataFim.DateValue) = False Then
            MsgBox(Funcoes.LoadString("F0021"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub
        ElseIf String.IsNullOrEmpty(DataInicio.DateValue) = False AndAlso String.IsNullOrEmpty(DataFim.DateValue) = False AndAlso CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
            MsgBox(Funcoes.LoadString("F0022"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub
        End If

        ' All three outputs are cleared first because every clause below appends to them.
        Condicao = ""
        Lotes.CondImprimir = ""
        Lotes.FiltroLotes = ""

        If CBListagem.Checked AndAlso Principal.CondiçãoMateriaisArmazem <> "" Then
            ' Restricts lots to the articles matched by the warehouse materials condition, applied
            ' only when the listing option is checked and that condition is not empty.
            Condicao = "AND (Lotes.CodArtigo IN (SELECT Artigos.CodArtigo FROM (Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) " & Principal.CondiçãoMateriaisArmazem & ")) "
            Lotes.CondImprimir = "AND (" & Principal.CondiçãoImpMateriaisArmazem & ") "
            Lotes.FiltroLotes = Principal.FMateriaisArmazem
        End If

        If CodArtigo.Enabled Then
            ' Text without a confirmed code is loaded as a code; a confirmed code with empty text
            ' is cleared, so the Tag test below uses the current state of the box.
            If String.IsNullOrEmpty(CodArtigo.Tag) And String.IsNullOrEmpty(CodArtigo.Text) = False Then
                CodArtigo.Tag = CodArtigo.Text
                CarregarArtigo()
            ElseIf String.IsNullOrEmpty(CodArtigo.Tag) = False And String.IsNullOrEmpty(CodArtigo.Text) Then
                CodArtigo.Tag = CodArtigo.Text
                CarregarArtigo()
            End If

            If CodArtigo.Tag <> "" Then
                ' Each value is passed through FixString before it is placed between quotes, in
                ' both the SQL and the report-formula clause.
                Condicao &= "AND Lotes.CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' "
                Lotes.CondImprimir = Lotes.CondImprimir & "AND {Lotes.CodArtigo} = '" & Funcoes.FixString(CodArtigo.Tag) & "' "

                ' Description lines are joined with a new line, adding the separator only when
                ' text already exists.
                Lotes.FiltroLotes = Lotes.FiltroLotes & If(Lotes.FiltroLotes = "", "", Environment.NewLine) & Funcoes.LoadString("F0178") & " " & CodArtigo.Text
            End If
        End If

        If CodLote.Text <> "" Then
            ' The lot code is a LIKE pattern, converted by ValidarTextoPesquisa for SQL and by
            ' ValidarTextoImpressão for the report, since the two syntaxes differ.
            Condicao &= "AND Lotes.CodLotArt LIKE '" & Funcoes.FixString(Funcoes.ValidarTextoPesquisa(CodLote.Text)) & "' "
            Lotes.CondImprimir = Lotes.CondImprimir & "AND {Lotes.CodLotArt} LIKE '" & Funcoes.FixString(Funcoes.ValidarTextoImpressão(CodLote.Text)) & "' "

            Lotes.FiltroLotes = Lotes.FiltroLotes & If(Lotes.FiltroLotes = "", "", Environment.NewLine) & Funcoes.LoadString("F3413") & " " & CodLote.Text
        End If

        If String.IsNullOrEmpty(DataInicio.DateValue) = False Then
            Condicao &= "AND Lotes.DatValLot >= " & Funcoes.FData(DataInicio.DateValue) & " "
            Lotes.CondImprimir = Lotes.CondImprimir & "AND {Lotes.DatValLot} >= " & Funcoes.FImpData(DataInicio.DateValue) & " "

            Lotes.FiltroLotes = Lotes.FiltroLotes & If(Lotes.FiltroLotes = "", "", Environment.NewLine) & Funcoes.LoadString("F0023") & " " & DataInicio.DateValue & " "
        End If

        If String.IsNullOrEmpty(DataFim.DateValue) = False Then
            ' Unlike the start date, the end date goes through Funcoes.DiaCompleto before it is
            ' formatted for either syntax.
            Condicao &= "AND Lotes.DatValLot <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "
            Lotes.CondImprimir = Lotes.CondImprimir & "AND {Lotes.DatValLot} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & " "

            ' With no prior description the end date stands alone; with a start date it is added
            ' to that line, which already ends with a space; otherwise it starts a new line.
            If Lotes.FiltroLotes = "" Then
                Lotes.FiltroLotes = Funcoes.LoadString("F0024") & " " & DataFim.DateValue & " "
            ElseIf String.IsNullOrEmpty(DataInicio.DateValue) = False Then
                Lotes.FiltroLotes = Lotes.FiltroLotes & Funcoes.LoadString("F0025") & " " & DataFim.DateValue & " "
            Else
                Lotes.FiltroLotes = Lotes.FiltroLotes & Environment.NewLine & Funcoes.LoadString("F0024") & " " & DataFim.DateValue
            End If
        End If

        ' The balance filter applies only when exactly one box is checked; both or neither means
        ' no balance condition.
        If CBLoteSemSaldo.Checked <> CBLoteComSaldo.Checked Then
            If CBLoteSemSaldo.Checked Then
                ' A lot without balance has a null or zero SldExsArt; the opposite box needs a
                ' non-null, non-zero value.
                Condicao &= "AND (Lotes.SldExsArt IS NULL OR Lotes.SldExsArt = 0) "
                Lotes.CondImprimir &= "AND (IsNull({Lotes.SldExsArt}) OR {Lotes.SldExsArt} = 0) "
                Lotes.FiltroLotes = Lotes.FiltroLotes & If(Lotes.FiltroLotes = "", "", Environment.NewLine) & Funcoes.LoadString("F3414")
            Else
                Condicao &= "AND (Lotes.SldExsArt IS NOT NULL AND Lotes.SldExsArt <> 0) "
                Lotes.CondImprimir &= "AND (NOT IsNull({Lotes.SldExsArt}) AND {Lotes.SldExsArt} <> 0) "
                Lotes.FiltroLotes = Lotes.FiltroLotes & If(Lotes.FiltroLotes = "", "", Environment.NewLine) & Funcoes.LoadString("F5056")
            End If
        End If

        ' A fallback description is used when no filter was chosen.
        If Lotes.FiltroLotes = "" Then Lotes.FiltroLotes = Funcoes.LoadString("F3415")

        ' Setting DialogResult closes the modal form, and the caller then reads Condicao and the
        ' Lotes fields.
        DialogResult = DialogResult.OK
    End Sub

    Sub SeleccionarArtigo()
        ' Reuses the shared selection dialog for a single article in this form's warehouse, with
        ' no warehouse choice and empty OT and object codes.
        With Principal.SelArtigosArmazem
            .Armazem = Armazem
            .SelArmazem = False
            .MultiArtigos = False
            .CodigoOT = ""
            .CódigoObjecto = ""

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The code is read from whichever list was active: the selected item's Tag in
                ' LVParam or its Text in LVSubstitutos.
                If .ObjPrincipal = .LVParam.Name Then
                    CodArtigo.Tag = .LVParam.SelectedItems(0).Tag
                ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                    CodArtigo.Tag = .LVSubstitutos.SelectedItems(0).Text
                End If
                CarregarArtigo()
            End If
        End With
    End Sub

End Class
