' A filter dialog for listing documents attached either to articles or to objects. The form's Tag
' ("DocumentosArtigo" or "DocumentosObjecto") picks the mode, and every key and click handler
' routes to the matching pair of picker and search methods. The search methods turn the controls
' into three public strings: an SQL fragment (Condição), a print condition in {Table.Field}
' formula syntax (CondImprimir) and a readable list of the applied filters (FiltroDocumentos).
' They then set DialogResult to OK. CodObjecto keeps the resolved code in its Tag while its Text
' shows the loaded record's text, and TextChanged and LostFocus keep the two in step.
Imports ObsaRen
Public Class ConjuntoDocumentos
#Region "Objectos Funções e Propriedades Globais"
    ''' <summary>
    ''' Supplies the localized strings (LoadString), the record loaders, the text validators and
    ''' escaping (FixString) and the date formatters used when composing conditions; its Produto is
    ''' copied from Principal on load and on clear.
    ''' </summary>
    ReadOnly Funções As New Functions
    ''' <summary>
    ''' Read here only for MotorBD, which decides whether boolean flags are written as True/False
    ''' ("JET") or 1/0 ("SQL") in the SQL fragment.
    ''' </summary>
    ReadOnly Propriedades As New Properties
#End Region

#Region "Variaveis Globais"
    ''' <summary>
    ''' Record buffers passed to the Funções loaders: the code is written from CodObjecto.Tag before
    ''' the call, and the code and Texto are read back after it.
    ''' </summary>
    Dim RegArtigo As Functions.Artigo
    Dim RegObjecto As Functions.Objecto
#End Region

#Region "Interface"
    ''' <summary>
    ''' Escape sets DialogResult to Cancel, which closes a modally shown form without running a
    ''' search, so the public condition fields keep their previous values.
    ''' </summary>
    Private Sub ConjuntoDocumentos_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Product is copied into both helpers before any LoadString call. In article mode the listing
    ''' caption also depends on Principal.TipoMaterial; for any other value CBListagem keeps its
    ''' designer text.
    ''' </summary>
    Private Sub ConjuntoDocumentos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        With Funções
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            Text = .LoadString("F0599")
            LimparFiltro.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")
            If Tag = "DocumentosArtigo" Then
                If Principal.TipoMaterial = "Armazem" Then
                    CBListagem.Text = .LoadString("F1086") + " - " + .LoadString("F1943")
                ElseIf Principal.TipoMaterial = "MestreArtigos" Then
                    CBListagem.Text = .LoadString("F1086") + " - " + .LoadString("F1949")
                End If
                Objecto.Text = .LoadString("F0045")
                LBDscObjecto.Text = .LoadString("F0167") + ":"
            End If
            If Tag = "DocumentosObjecto" Then
                ' Products AWW and AWWE get a different set of string keys for the listing, picker
                ' button and description label.
                CBListagem.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1522", "F1084"))
                Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
                LBDscObjecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1533", "F0596")) + ":"
            End If
            LBCodDocumento.Text = .LoadString("F1968") + ":"
            LBDscDocumento.Text = .LoadString("F0600") + ":"
            CBData.Text = .LoadString("F0601")
            CBDataVerde.Text = .LoadString("F0602")
            CBDataAmarela.Text = .LoadString("F0603")
            CBDataVermelha.Text = .LoadString("F0604")
            CBDataVazia.Text = .LoadString("F0605")
            CBEstadoDoc.Text = .LoadString("F0255")
        End With
        ' The date sub-options follow CBData here as well as in its CheckedChanged handler,
        ' because that event does not fire for the initial state.
        CBDataVerde.Enabled = CBData.Checked
        CBDataAmarela.Enabled = CBData.Checked
        CBDataVermelha.Enabled = CBData.Checked
        CBDataVazia.Enabled = CBData.Checked
    End Sub

    Private Sub CBData_CheckedChanged(sender As Object, e As EventArgs) Handles CBData.CheckedChanged
        CBDataVerde.Enabled = CBData.Checked
        CBDataAmarela.Enabled = CBData.Checked
        CBDataVermelha.Enabled = CBData.Checked
        CBDataVazia.Enabled = CBData.Checked
    End Sub

    ''' <summary>
    ''' Enter on any check box runs the search for the current mode, which closes the dialog with
    ''' OK; an unrecognised Tag does nothing.
    ''' </summary>
    Private Sub CBData_KeyDown(sender As Object, e As KeyEventArgs) Handles CBDataVazia.KeyDown, CBDataVermelha.KeyDown, CBDataAmarela.KeyDown, CBDataVerde.KeyDown, CBData.KeyDown, CBEstadoDoc.KeyDown, CBListagem.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Tag = "DocumentosArtigo" Then
                ProcurarRegistosArtigo()
            ElseIf Tag = "DocumentosObjecto" Then
                ProcurarRegistosObjecto()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checking CBListagem swaps the single-item filter for the list condition held by Principal.
    ''' Both search methods test Enabled, so disabled code and description boxes are skipped even
    ''' when they still contain text.
    ''' </summary>
    Private Sub CBListagem_CheckedChanged(sender As Object, e As EventArgs) Handles CBListagem.CheckedChanged
        Objecto.Enabled = Not CBListagem.Checked
        CodObjecto.Enabled = Not CBListagem.Checked
        LBDscObjecto.Enabled = Not CBListagem.Checked
        DscObjecto.Enabled = Not CBListagem.Checked
    End Sub

    ''' <summary>
    ''' Selecting all on focus lets typing replace the previous value instead of appending to it.
    ''' </summary>
    Private Sub CodObjecto_GotFocus(sender As Object, e As EventArgs) Handles CodObjecto.GotFocus, CodDocumento.GotFocus, DscObjecto.GotFocus, DscDocumento.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Enter runs the search and F4 opens the picker for the current mode, the keyboard counterpart
    ''' of the Objecto button.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Tag = "DocumentosArtigo" Then
                ProcurarRegistosArtigo()
            ElseIf Tag = "DocumentosObjecto" Then
                ProcurarRegistosObjecto()
            End If
        End If
        If e.KeyCode = Keys.F4 Then
            If Tag = "DocumentosArtigo" Then
                SeleccionarArtigo()
            ElseIf Tag = "DocumentosObjecto" Then
                SeleccionarObjecto()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the typed text into a code before reloading. Empty text clears the code, so the loader
    ''' receives an empty code. A stored code is kept only while the text still begins with it; for
    ''' example, Tag "A10" with text "A10XYZ" keeps "A10", while text "B20" makes "B20" the new
    ''' code. The loader then rewrites Text from the record.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
            If Tag = "DocumentosArtigo" Then
                CarrregarArtigo()
            ElseIf Tag = "DocumentosObjecto" Then
                CarregarObjecto()
            End If
        Else
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
            If Tag = "DocumentosArtigo" Then
                CarrregarArtigo()
            ElseIf Tag = "DocumentosObjecto" Then
                CarregarObjecto()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Once the text no longer begins with the stored code, the code is dropped, so LostFocus or a
    ''' search will take the typed text as the new code. A Tag of Nothing, before any assignment, is
    ''' left alone.
    ''' </summary>
    Private Sub CodObjecto_TextChanged(sender As Object, e As EventArgs) Handles CodObjecto.TextChanged
        If CodObjecto.Tag IsNot Nothing Then
            If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Enter in any text box runs the search for the current mode, as in the check-box handler.
    ''' </summary>
    Private Sub DscDocumento_KeyDown(sender As Object, e As KeyEventArgs) Handles DscObjecto.KeyDown, DscDocumento.KeyDown, CodDocumento.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Tag = "DocumentosArtigo" Then
                ProcurarRegistosArtigo()
            ElseIf Tag = "DocumentosObjecto" Then
                ProcurarRegistosObjecto()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resetting CBListagem re-enables the object controls through its CheckedChanged handler, and
    ''' resetting CBData disables the date options. The Tag is cleared before the Text, so
    ''' TextChanged finds an empty code and changes nothing.
    ''' </summary>
    Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        CBListagem.Checked = False
        CodObjecto.Tag = ""
        CodObjecto.Text = ""
        DscObjecto.Text = ""
        CodDocumento.Text = ""
        DscDocumento.Text = ""
        CBData.Checked = False
        CBDataVerde.Checked = False
        CBDataAmarela.Checked = False
        CBDataVermelha.Checked = False
        CBDataVazia.Checked = False
        CBEstadoDoc.Checked = False
    End Sub

    ''' <summary>
    ''' After the picker closes, focus returns to the code box; leaving the box later runs LostFocus
    ''' and reloads from whatever text it then holds.
    ''' </summary>
    Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click
        If Tag = "DocumentosArtigo" Then
            SeleccionarArtigo()
        ElseIf Tag = "DocumentosObjecto" Then
            SeleccionarObjecto()
        End If
        CodObjecto.Focus()
    End Sub

    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click
        If Tag = "DocumentosArtigo" Then
            ProcurarRegistosArtigo()
        ElseIf Tag = "DocumentosObjecto" Then
            ProcurarRegistosObjecto()
        End If
    End Sub
#End Region

#Region "Procedimentos e Funções Secundárias"
    ' Variáveis para resposta
    Public Armazem As String
    ''' <summary>
    ''' Outputs for the caller, rebuilt from empty on every search. Armazem is an input that the
    ''' caller sets, used by article mode when TipoMaterial is "Armazem".
    ''' </summary>
    Public Condição As String = String.Empty
    Public CondImprimir As String = String.Empty
    Public FiltroDocumentos As String = String.Empty

    ''' <summary>
    ''' Sends the code held in CodObjecto.Tag to the loader matching Principal.TipoMaterial; for any
    ''' other value no loader runs and the buffer's previous Texto is shown. The returned code goes
    ''' back into the Tag and the uppercased Texto into the Text.
    ''' </summary>
    Public Sub CarrregarArtigo()
        With RegArtigo
            .CodArtigo = CodObjecto.Tag
            If Principal.TipoMaterial = "Armazem" Then
                Funções.CarregarArtigoArmazem(RegArtigo, Armazem, Principal.Utilizador)
            ElseIf Principal.TipoMaterial = "MestreArtigos" Then
                Funções.CarregarArtigo(RegArtigo, Principal.Utilizador)
            End If
            CodObjecto.Tag = .CodArtigo
            CodObjecto.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' The loader overload follows the logged entity: a cost centre passes "I" and a client passes
    ''' "E" with the entity code; otherwise the lookup is by user. Inactive objects are shown in
    ''' grey.
    ''' </summary>
    Public Sub CarregarObjecto()
        With RegObjecto
            .CodObjecto = CodObjecto.Tag
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
        End With
    End Sub

    ''' <summary>
    ''' Builds the article-mode outputs. Each SQL clause starts with "WHERE " when Condição is still
    ''' empty and "AND " otherwise. The print condition never gets a WHERE, and each summary line is
    ''' separated by a newline.
    ''' </summary>
    Public Sub ProcurarRegistosArtigo()
        Dim AuxTexto As String
        Dim AuxSQL As String

        ' Cleared first so values from an earlier search do not carry into this one.
        Condição = "" : CondImprimir = "" : FiltroDocumentos = ""
        ' Listar os registos dos artigos em armazem
        If CBListagem.Checked Then
            ' The list condition is taken only when the matching list in Principal has been
            ' created. In warehouse mode the article subquery is always limited to the Armazem
            ' warehouse.
            If Principal.TipoMaterial = "Armazem" AndAlso Principal.LVArtigosArmazem IsNot Nothing Then
                If Not String.IsNullOrEmpty(Principal.CondiçãoImpMateriaisArmazem) Then
                    ' The text from Principal is spliced between the join and an "AND", so it has
                    ' to supply its own WHERE and end with a space.
                    Condição = "WHERE DocsArtigos.CodArtigo IN (SELECT Artigos.CodArtigo FROM (Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) " & Principal.CondiçãoMateriaisArmazem & "AND Artigos.CodArmaze = '" & Funções.FixString(Armazem) & "') "
                    CondImprimir = Principal.CondiçãoImpMateriaisArmazem & "AND {Artigos.CodArmaze} = '" & Funções.FixString(Armazem) & "' "
                Else
                    Condição = "WHERE DocsArtigos.CodArtigo IN (SELECT Artigos.CodArtigo FROM (Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) WHERE Artigos.CodArmaze = '" & Funções.FixString(Armazem) & "') "
                    CondImprimir = "WHERE {Artigos.CodArmaze} = '" & Funções.FixString(Armazem) & "' "
                End If
                FiltroDocumentos = Principal.FMateriaisArmazem
            End If
            ' Listar os registos dos artigos no mestre de artigos
            If Principal.TipoMaterial = "MestreArtigos" AndAlso Principal.LVArtigosMestreArtigos IsNot Nothing Then
                If Not String.IsNullOrEmpty(Principal.CondiçãoMateriaisMestreArtigos) Then
                    Condição = "WHERE DocsArtigos.CodArtigo IN (SELECT CodArtigo FROM MestreArtigos " & Principal.CondiçãoMateriaisMestreArtigos & ") "
                    CondImprimir = Principal.CondiçãoImpMateriaisMestreArtigos & " "
                End If
                FiltroDocumentos = Principal.FMateriaisMestreArtigos
            End If
        End If
        ' Filtrar por Artigo
        If CodObjecto.Enabled Then
            If String.IsNullOrEmpty(CodObjecto.Tag) And Not String.IsNullOrEmpty(CodObjecto.Text) Then
                CodObjecto.Tag = CodObjecto.Text
            ElseIf String.IsNullOrEmpty(CodObjecto.Text) Then
                CodObjecto.Tag = CodObjecto.Text
            End If
            If Not String.IsNullOrEmpty(CodObjecto.Tag) Then
                ' Example: code "A10" as the only filter gives Condição "WHERE
                ' DocsArtigos.CodArtigo = 'A10' " and CondImprimir "{DocsArtigos.CodArtigo} =
                ' 'A10' ". The summary shows the Text, not the code.
                Condição &= If(Condição = "", "WHERE ", "AND ") & "DocsArtigos.CodArtigo = '" & Funções.FixString(CodObjecto.Tag) & "' "
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "{DocsArtigos.CodArtigo} = '" & Funções.FixString(CodObjecto.Tag) & "' "
                FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F0178") & " " & CodObjecto.Text
            End If
        End If
        ' Filtrar por Descrição
        If DscObjecto.Enabled AndAlso DscObjecto.Text <> String.Empty And DscObjecto.Text <> "" Then
            ' The SQL pattern and the print pattern come from separate validators, and both are
            ' escaped with FixString before quoting.
            AuxTexto = Funções.ValidarTextoImpressão(DscObjecto.Text)
            AuxSQL = Funções.ValidarTextoPesquisa(DscObjecto.Text)
            Condição &= If(Condição = "", "WHERE ", "AND ") & "MestreArtigos.DscArtigo LIKE '" & Funções.FixString(AuxSQL) & "' "
            CondImprimir &= If(CondImprimir = "", "", "AND ") & "{MestreArtigos.DscArtigo} LIKE '" & Funções.FixString(AuxTexto) & "' "
            FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F0174") & " " & DscObjecto.Text
        End If
        ' Filtrar por Documento
        If Not String.IsNullOrEmpty(CodDocumento.Text) Then
            ' Document code and description are matched with LIKE using the validated patterns,
            ' the same way as the article description.
            AuxTexto = Funções.ValidarTextoImpressão(CodDocumento.Text)
            AuxSQL = Funções.ValidarTextoPesquisa(CodDocumento.Text)
            Condição &= If(Condição = "", "WHERE ", "AND ") & "DocsArtigos.CodDocAss LIKE '" & Funções.FixString(AuxSQL) & "' "
            CondImprimir &= If(CondImprimir = "", "", "AND ") & "{DocsArtigos.CodDocAss} LIKE '" & Funções.FixString(AuxTexto) & "' "
            FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F1969") & " " & CodDocumento.Text
        End If
        ' Filtrar por Descrição do Documento
        If DscDocumento.Text <> String.Empty And DscDocumento.Text <> "" Then
            AuxTexto = Funções.ValidarTextoImpressão(DscDocumento.Text)
            AuxSQL = Funções.ValidarTextoPesquisa(DscDocumento.Text)
            Condição &= If(Condição = "", "WHERE ", "AND ") & "DocsArtigos.DscDocAss LIKE '" & Funções.FixString(AuxSQL) & "' "
            CondImprimir &= If(CondImprimir = "", "", "AND ") & "{DocsArtigos.DscDocAss} LIKE '" & Funções.FixString(AuxTexto) & "' "
            FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F0030") & " " & DscDocumento.Text
        End If
        ' Verificar se pretende filtrar por validade
        If CBData.Checked Then
            ' Filtrar por data de validade Valida
            If CBDataVerde.Checked Then
                ' Selected expiry bands are joined with OR inside one group; the first selected
                ' band opens it and the close step after the bands ends it. Bands relative to
                ' today T: valid is after T+30, expiring is T to T+30 inclusive, expired is before
                ' T, and the empty band means no date. Example with valid and expired selected:
                ' "(DocsArtigos.DatDocAss > T+30 OR DocsArtigos.DatDocAss < T)".
                Condição &= If(Condição = "", "WHERE ", "AND ") & "(DocsArtigos.DatDocAss > " & Funções.FData(Now.Date.AddDays(30)) & " "
                ' Only the print condition adds Not IsNull guards around each date comparison.
                CondImprimir &= If(CondImprimir = "", "", "AND ") & "(Not IsNull({DocsArtigos.DatDocAss}) AND {DocsArtigos.DatDocAss} > " & Funções.FImpData(Now.Date.AddDays(30)) & " "
                FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F0606")
            End If
            ' Filtrar por data de validade Entre 30 dias
            If CBDataAmarela.Checked Then
                If CBDataVerde.Checked Then
                    Condição &= "OR (DocsArtigos.DatDocAss <= " & Funções.FData(Now.Date.AddDays(30)) & " AND DocsArtigos.DatDocAss >= " & Funções.FData(Now.Date) & ") "
                    CondImprimir &= "OR (Not IsNull({DocsArtigos.DatDocAss}) AND {DocsArtigos.DatDocAss} <= " & Funções.FImpData(Now.Date.AddDays(30)) & " AND {DocsArtigos.DatDocAss} >= " & Funções.FImpData(Now.Date) & ") "
                Else
                    Condição &= If(Condição = "", "WHERE (", "AND (") & "(DatDocAss <= " & Funções.FData(Now.Date.AddDays(30)) & " AND DatDocAss >= " & Funções.FData(Now.Date) & ")"
                    CondImprimir &= If(CondImprimir = "", "(", "AND (") & "(Not IsNull({DocsArtigos.DatDocAss}) AND {DocsArtigos.DatDocAss} <= " & Funções.FImpData(Now.Date.AddDays(30)) & " AND {DocsArtigos.DatDocAss} >= " & Funções.FImpData(Now.Date) & ")"
                End If
                FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F0607")
            End If
            ' Filtrar por data de validade Fora do Prazo
            If CBDataVermelha.Checked Then
                If CBDataVerde.Checked Or CBDataAmarela.Checked Then
                    Condição &= "OR DocsArtigos.DatDocAss < " & Funções.FData(Now.Date) & " "
                    CondImprimir &= "OR (Not IsNull({DocsArtigos.DatDocAss}) AND {DocsArtigos.DatDocAss} < " & Funções.FImpData(Now.Date) & ") "
                Else
                    Condição &= If(Condição = "", "WHERE (", "AND (") & "DocsArtigos.DatDocAss < " & Funções.FData(Now.Date) & " "
                    CondImprimir &= If(CondImprimir = "", "(", "AND (") & "(Not IsNull({DocsArtigos.DatDocAss}) AND {DocsArtigos.DatDocAss} < " & Funções.FImpData(Now.Date) & ") "
                End If
                FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F0608")
            End If
            ' Filtrar por data de validade Sem Data Definida
            If CBDataVazia.Checked Then
                If CBDataVerde.Checked Or CBDataAmarela.Checked Or CBDataVermelha.Checked Then
                    Condição &= "OR DocsArtigos.DatDocAss IS NULL"
                    CondImprimir &= "OR IsNull({DocsArtigos.DatDocAss})"
                Else
                    Condição &= If(Condição = "", "WHERE (", "AND (") & "DocsArtigos.DatDocAss IS NULL "
                    CondImprimir &= If(CondImprimir = "", "(", "AND (") & "IsNull({DocsArtigos.DatDocAss}) "
                End If
                FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F0609")
            End If
            ' The group is closed only if a band was opened; with CBData checked and no band
            ' selected, nothing is added. Trim drops the trailing space before the closing
            ' bracket.
            If CBDataVerde.Checked Or CBDataAmarela.Checked Or CBDataVermelha.Checked Or CBDataVazia.Checked Then
                Condição = Condição.Trim & ") "
                CondImprimir = CondImprimir.Trim & ") "
            End If
        End If
        ' Filtrar por Documento Activo ou Inactivo
        If CBEstadoDoc.Checked Then
            If Propriedades.MotorBD = "JET" Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "DocsArtigos.FlgActivo = False "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "DocsArtigos.FlgActivo = 0 "
            End If
            CondImprimir &= If(CondImprimir = "", "", "AND ") & "{DocsArtigos.FlgActivo} = False "
            FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F0610")
        Else
            If Propriedades.MotorBD = "JET" Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "DocsArtigos.FlgActivo = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condição &= If(Condição = "", "WHERE ", "AND ") & "DocsArtigos.FlgActivo = 1 "
            End If
            CondImprimir &= If(CondImprimir = "", "", "AND ") & "{DocsArtigos.FlgActivo} = True "
        End If
        ' Filtrar por documentos apenas de Armazem 
        If Principal.TipoMaterial = "Armazem" Then
            ' Appended with a leading "AND", so it relies on an earlier clause, such as the flag
            ' clause above, having already started Condição.
            Condição &= "AND DocsArtigos.CodArtigo IN (SELECT CodArtigo FROM Artigos WHERE CodArmaze = '" & Funções.FixString(Armazem) & "') "
            CondImprimir &= "AND {Artigos.CodArmaze} = '" & Funções.FixString(Armazem) & "' "
        End If
        ' When no filter added a summary line, a default text is used. Setting DialogResult then
        ' closes the dialog with OK.
        If FiltroDocumentos = "" Then FiltroDocumentos = Funções.LoadString("F0611")
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Builds the object-mode outputs. Every clause, including the first, starts with "AND", so
    ''' Condição is always a continuation and never contains WHERE. The print condition also starts
    ''' with "AND".
    ''' </summary>
    Public Sub ProcurarRegistosObjecto()
        Dim AuxTexto As String
        Dim AuxSQL As String
        Dim Filtro As String = String.Empty

        Condição = "" : CondImprimir = "" : FiltroDocumentos = ""
        ' Listar os registos dos Objectos
        If CBListagem.Checked AndAlso Principal.CondiçãoObjecto <> "" Then
            ' Reuses Principal.CondiçãoObjecto from its first "FROM" onward under a SELECT of
            ' object codes. For example, "SELECT * FROM Objectos WHERE X" becomes "AND CodObjeto
            ' IN (SELECT Objectos.CodObjeto FROM Objectos WHERE X) ". IndexOf is case-sensitive,
            ' and with no match Substring(-1) throws ArgumentOutOfRangeException.
            Condição = "AND CodObjeto IN (SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") "
            CondImprimir = Principal.CondiçãoImpObjecto & " "
            FiltroDocumentos = Principal.FObjecto
        End If
        ' Filtrar por Objecto
        If CodObjecto.Enabled Then
            If String.IsNullOrEmpty(CodObjecto.Tag) And Not String.IsNullOrEmpty(CodObjecto.Text) Then
                CodObjecto.Tag = CodObjecto.Text
            ElseIf String.IsNullOrEmpty(CodObjecto.Text) Then
                CodObjecto.Tag = CodObjecto.Text
            End If
            If Not String.IsNullOrEmpty(CodObjecto.Tag) Then
                Condição &= "AND CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' "
                CondImprimir &= "AND {DocsAuto.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' "
                ' The summary label key depends on the product in the same way as the captions set
                ' at load.
                FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & CodObjecto.Text
            End If
        End If
        ' Filtrar por Descrição do Objecto
        If DscObjecto.Enabled AndAlso DscObjecto.Text <> String.Empty And DscObjecto.Text <> "" Then
            AuxTexto = Funções.ValidarTextoImpressão(DscObjecto.Text)
            AuxSQL = Funções.ValidarTextoPesquisa(DscObjecto.Text)
            ' The description is matched through a subquery on Objectos limited to active objects,
            ' with the flag literal chosen by MotorBD. The print condition adds an Objectos active
            ' check instead.
            If Propriedades.MotorBD = "JET" Then
                Filtro = "WHERE FlgActivo = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Filtro = "WHERE FlgActivo = 1 "
            End If
            CondImprimir &= "AND {Objectos.FlgActivo} = True "
            Condição &= "AND CodObjeto IN (SELECT CodObjeto FROM Objectos " & Filtro & "AND DscObjeto LIKE '" & Funções.FixString(AuxSQL) & "') "
            CondImprimir &= "AND {Objectos.DscObjeto} LIKE '" & Funções.FixString(AuxTexto) & "' "
            FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1531", "F0597")) & " " & DscObjecto.Text
        End If
        ' Filtrar por Documento
        If Not String.IsNullOrEmpty(CodDocumento.Text) Then
            ' Code and description filters compare DocsAuto columns unqualified in SQL and
            ' qualified in the print condition.
            AuxTexto = Funções.ValidarTextoImpressão(CodDocumento.Text)
            AuxSQL = Funções.ValidarTextoPesquisa(CodDocumento.Text)
            Condição &= "AND CodDocAss LIKE '" & Funções.FixString(AuxSQL) & "' "
            CondImprimir &= "AND {DocsAuto.CodDocAss} LIKE '" & Funções.FixString(AuxTexto) & "' "
            FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F1969") & " " & CodDocumento.Text
        End If
        ' Filtrar por Descrição do Documento
        If DscDocumento.Text <> String.Empty And DscDocumento.Text <> "" Then
            AuxTexto = Funções.ValidarTextoImpressão(DscDocumento.Text)
            AuxSQL = Funções.ValidarTextoPesquisa(DscDocumento.Text)
            Condição &= "AND DscDocAss LIKE '" & Funções.FixString(AuxSQL) & "' "
            CondImprimir &= "AND {DocsAuto.DscDocAss} LIKE '" & Funções.FixString(AuxTexto) & "' "
            FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F0030") & " " & DscDocumento.Text
        End If
        ' Verificar se pretende filtrar por validade
        If CBData.Checked Then
            ' Filtrar por data de validade Valida
            If CBDataVerde.Checked Then
                ' Same OR grouping of expiry bands as article mode, except that the opening band
                ' always starts with "AND (". Example with only expiring selected: "AND
                ' ((DatDocAss <= T+30 AND DatDocAss >= T))".
                Condição &= "AND (DatDocAss > " & Funções.FData(Now.Date.AddDays(30)) & " "
                CondImprimir &= "AND (Not IsNull({DocsAuto.DatDocAss}) AND {DocsAuto.DatDocAss} > " & Funções.FImpData(Now.Date.AddDays(30)) & " "
                FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F0606")
            End If
            ' Filtrar por data de validade Entre 30 dias
            If CBDataAmarela.Checked Then
                If CBDataVerde.Checked Then
                    Condição &= "OR (DatDocAss <= " & Funções.FData(Now.Date.AddDays(30)) & " AND DatDocAss >= " & Funções.FData(Now.Date) & ") "
                    CondImprimir &= "OR (Not IsNull({DocsAuto.DatDocAss}) AND {DocsAuto.DatDocAss} <= " & Funções.FImpData(Now.Date.AddDays(30)) & " AND {DocsAuto.DatDocAss} >= " & Funções.FImpData(Now.Date) & ") "
                Else
                    Condição &= "AND ((DatDocAss <= " & Funções.FData(Now.Date.AddDays(30)) & " AND DatDocAss >= " & Funções.FData(Now.Date) & ") "
                    CondImprimir &= "AND ((Not IsNull({DocsAuto.DatDocAss}) AND {DocsAuto.DatDocAss} <= " & Funções.FImpData(Now.Date.AddDays(30)) & " AND {DocsAuto.DatDocAss} >= " & Funções.FImpData(Now.Date) & ") "
                End If
                FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F0607")
            End If
            ' Filtrar por data de validade Fora do Prazo
            If CBDataVermelha.Checked Then
                If CBDataVerde.Checked Or CBDataAmarela.Checked Then
                    Condição &= "OR DatDocAss < " & Funções.FData(Now.Date) & " "
                    CondImprimir &= "OR (Not IsNull({DocsAuto.DatDocAss}) AND {DocsAuto.DatDocAss} < " & Funções.FImpData(Now.Date) & ") "
                Else
                    Condição &= "AND (DatDocAss < " & Funções.FData(Now.Date) & " "
                    CondImprimir &= "AND ((Not IsNull({DocsAuto.DatDocAss}) AND {DocsAuto.DatDocAss} < " & Funções.FImpData(Now.Date) & ") "
                End If
                FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F0608")
            End If
            ' Filtrar por data de validade Sem Data Definida
            If CBDataVazia.Checked Then
                If CBDataVerde.Checked Or CBDataAmarela.Checked Or CBDataVermelha.Checked Then
                    Condição &= "OR DatDocAss IS NULL "
                    CondImprimir &= "OR IsNull({DocsAuto.DatDocAss}) "
                Else
                    Condição &= "AND (DatDocAss IS NULL "
                    CondImprimir &= "AND (IsNull({DocsAuto.DatDocAss}) "
                End If
                FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F0609")
            End If
            ' Closes the band group opened above, only when at least one band was selected.
            If CBDataVerde.Checked Or CBDataAmarela.Checked Or CBDataVermelha.Checked Or CBDataVazia.Checked Then
                Condição = Condição.Trim & ") "
                CondImprimir = CondImprimir.Trim & ") "
            End If
        End If

        ' Filtrar por Documento Activo ou Inactivo
        If CBEstadoDoc.Checked Then
            If Propriedades.MotorBD = "JET" Then
                Condição &= "AND FlgActivo = False "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condição &= "AND FlgActivo = 0 "
            End If
            CondImprimir &= "AND {DocsAuto.FlgActivo} = False "
            FiltroDocumentos &= If(FiltroDocumentos = "", "", Environment.NewLine) & Funções.LoadString("F0610")
        Else
            If Propriedades.MotorBD = "JET" Then
                Condição &= "AND FlgActivo = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condição &= "AND FlgActivo = 1 "
            End If
            CondImprimir &= "AND {DocsAuto.FlgActivo} = True "
        End If
        ' Uses the default summary when no filter line was added, then closes the dialog with OK.
        If FiltroDocumentos = "" Then FiltroDocumentos = Funções.LoadString("F0611")
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Puts the shared article picker into single-selection mode and clears its previous code and
    ''' CodigoOT before showing it. On OK, the Tag of the first selected ListView item becomes the
    ''' code and the article is reloaded.
    ''' </summary>
    Public Sub SeleccionarArtigo()
        With Principal.SelArtigos
            .MultiArtigos = False
            .CodigoOT = ""
            .CodObjecto.Tag = ""
            .CodObjecto.Text = ""
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodObjecto.Tag = CType(.LVParam, ListView).SelectedItems(0).Tag
                CarrregarArtigo()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Single-selection object picker; unlike the article picker, the code is taken from the
    ''' selected item's Text rather than its Tag.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodObjecto.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With
    End Sub
#End Region
End Class
