' Collects filter criteria in a modal dialog and turns them into three parallel strings: a query
' condition in Condicao, a print condition with brace-wrapped field names in
' MovArmazem.CondImprimir, and a readable summary in MovArmazem.FiltroMovArmazem. Each lookup
' field keeps its confirmed code in the TextBox Tag and the loaded record's display text in Text.
' The TextChanged, KeyPress and LostFocus handlers keep Tag and Text consistent, and the Carregar
' methods reload the cached Reg record only when the code changes. The Seleccionar methods open
' shared picker forms held by Principal and send the picked code through the same Carregar path.
' ProcurarRegistos validates the dates, reconciles every Tag with its Text, builds the strings and
' closes the dialog with OK.
Imports System.Windows.Forms
Imports ObsaRen
Imports System.Drawing

Public Class ConjuntoDevolucoesArmazem
    ''' <summary>
    ''' Library helpers all take their product value from Principal.Produto. Funcoes supplies the
    ''' localized captions through LoadString, the record loaders, and the value formatting used
    ''' when the conditions are built.
    ''' </summary>
    Private Funcoes As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
    Private Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Caret positions at which CodArtigo_KeyUp appends a dot. They stay 0 unless
    ''' Propriedades.PontosAutoCodArtigo is set, and in that case Load derives them from
    ''' MateriaisParam.
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    Private MateriaisParam As New ObsaRen.MateriaisParam
    ''' <summary>
    ''' Last loaded record for each lookup field. Each Carregar method compares the record's code
    ''' with the field's Tag and calls the library loader only when they differ, so repeated
    ''' LostFocus events on an unchanged code do not reload.
    ''' </summary>
    Private RegArtigo As ObsaRen.Functions.Artigo
    Private RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Private RegCliente As ObsaRen.Functions.Cliente
    Private RegObjecto As ObsaRen.Functions.Objecto
    Private RegOT As ObsaRen.Functions.OT1
    Private RegRubrica As New ObsaRen.Parametros.Rubrica
    Private RegTipoDocumento As New ObsaRen.Parametros.TipoDocumento
    ''' <summary>
    ''' Passed to Funcoes.CarregarArtigoArmazem and to the article picker, so it must hold its value
    ''' before an article is loaded or picked.
    ''' </summary>
    Public Armazem As String = String.Empty
    ''' <summary>
    ''' Output of the dialog. Every clause starts with AND, so it can be appended to an existing
    ''' condition. ProcurarRegistos rebuilds it from empty on each run.
    ''' </summary>
    Public Condicao As String = String.Empty

    ''' <summary>
    ''' Setting DialogResult closes a form shown with ShowDialog, so Escape ends the dialog without
    ''' building any condition.
    ''' </summary>
    Private Sub ConjuntoDevolucoesArmazem_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
        End If

        Return
    End Sub

    ''' <summary>
    ''' Localizes every caption through resource keys and sets the enabled state of the optional
    ''' entity filters. CarregarTipoDocumento runs here so that LBRef01 and LBRef02 get their
    ''' captions from the current document type, or from the default keys when the type has none.
    ''' </summary>
    Private Sub ConjuntoDevolucoesArmazem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MateriaisParam = Propriedades.MateriaisParam

        With Funcoes
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Resources.Filtro)               'Icone
            Text = .LoadString("F4353")
            Limpar.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")
            GBDocCusto.Text = .LoadString("F0041")
            TipoDocumento.Text = .LoadString("F0009")
            LBRefDocumento.Text = .LoadString("F0008") & ":"
            CarregarTipoDocumento()
            LBDescricao.Text = .LoadString("F0012") & ":"
            GBDevolucaoArmazem.Text = .LoadString("F2134")
            LBData.Text = .LoadString("F4352") & ":"
            LBDE.Text = .LoadString("F0006") & ":"
            LBA.Text = .LoadString("F0007") & ":"
            Artigo.Text = .LoadString("F0045")
            OT.Text = .LoadString("F0050")
            ' The Objecto button uses key F0617 for products AWW and AWWE and F0051 otherwise.
            ' ProcurarRegistos makes the same split for the summary line.
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            CentroCusto.Text = .LoadString("F0052")
            Cliente.Text = .LoadString("F0053")
            Rubrica.Text = .LoadString("F0054")
        End With
        ' Each later position adds one for the dot inserted before it. Example: NroCodClasse 2,
        ' NroCodFamilia 2 and NroCodSubFamilia 3 give NClasse 2, NFamilia 2+1+2 = 5 and
        ' NSubFamilia 5+1+3 = 9.
        If Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ' The checkbox state sets the enabled state at load time. The CheckedChanged handlers keep
        ' it in step afterwards, including when LimparFiltro unchecks the boxes.
        CentroCusto.Enabled = CBCentroCusto.Checked
        CodCentroCusto.Enabled = CBCentroCusto.Checked
        Cliente.Enabled = CBCliente.Checked
        CodCliente.Enabled = CBCliente.Checked
    End Sub

    ''' <summary>
    ''' Opens the picker and then puts focus back in the code box, so leaving that box later runs
    ''' its LostFocus reconciliation as usual.
    ''' </summary>
    Private Sub Artigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Artigo.Click
        SeleccionarArtigo()
        CodArtigo.Focus()
    End Sub

    Private Sub CBCentroCusto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBCentroCusto.CheckedChanged
        CentroCusto.Enabled = CBCentroCusto.Checked
        CodCentroCusto.Enabled = CBCentroCusto.Checked
    End Sub

    Private Sub CBCliente_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBCliente.CheckedChanged
        Cliente.Enabled = CBCliente.Checked
        CodCliente.Enabled = CBCliente.Checked
    End Sub

    Private Sub CentroCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CentroCusto.Click
        SeleccionarCentroCusto()
        CodCentroCusto.Focus()
    End Sub

    Private Sub Cliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cliente.Click
        SeleccionarCliente()
        CodCliente.Focus()
    End Sub

    ''' <summary>
    ''' Selecting all the text on focus lets a new code replace the displayed text in a single
    ''' keystroke.
    ''' </summary>
    Private Sub CodArtigo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.GotFocus, CodCentroCusto.GotFocus, CodCliente.GotFocus, _
                                                                                                CodObjecto.GotFocus, CodOT.GotFocus, CodRubrica.GotFocus, _
                                                                                                CodTipoDocumento.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Enter runs the search straight from the field, and F4 opens the same picker as the button.
    ''' The other code boxes repeat this pattern, each with its own picker.
    ''' </summary>
    Private Sub CodArtigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            Me.SeleccionarArtigo()
        End If
    End Sub

    ''' <summary>
    ''' A typed dot discards the confirmed code, so the next LostFocus treats the whole text as a
    ''' new code to look up.
    ''' </summary>
    Private Sub CodArtigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodArtigo.KeyPress
        If e.KeyChar = "." Then
            CodArtigo.Tag = ""
        End If

        Return
    End Sub

    ''' <summary>
    ''' Appends a dot when the caret reaches a segment boundary at the end of the text. With the
    ''' positions from the Load example, typing 12 gives "12.", typing 34 next gives "12.34.", and
    ''' typing 567 gives "12.34.567.". The caret is moved past each inserted dot.
    ''' </summary>
    Private Sub CodArtigo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyUp
        If Propriedades.PontosAutoCodArtigo Then
            ' Backspace and the arrow keys are excluded so that deleting or moving back across a
            ' boundary does not put the dot straight back.
            If e.KeyCode <> Keys.Back And e.KeyCode <> Keys.Left And e.KeyCode <> Keys.Right Then
                ' A dot is added only when the caret sits at the end of the text, so edits in the
                ' middle of the code insert nothing.
                If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text += "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                ElseIf CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text += "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                ElseIf CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text += "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                End If
            End If
        End If

        Return
    End Sub

    ''' <summary>
    ''' Reconciles Tag with Text before loading. An empty box clears the code, and text that still
    ''' starts with the confirmed code keeps it, because the box is showing the loaded record's
    ''' text. Any other text becomes the code to look up. The other code boxes repeat this handler
    ''' with their own loaders.
    ''' </summary>
    Private Sub CodArtigo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.LostFocus
        If CodArtigo.Text = "" Then
            CodArtigo.Tag = ""
        ElseIf CodArtigo.Tag <> "" Then
            If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then
                CodArtigo.Tag = CodArtigo.Text
            End If
        Else
            ' No confirmed code yet, so whatever was typed is taken as the code.
            CodArtigo.Tag = CodArtigo.Text
        End If

        ' Runs even when nothing changed, because CarregarArtigo skips the library call when the
        ' cached record already holds this non-empty code.
        CarregarArtigo()

        Return
    End Sub

    ''' <summary>
    ''' Shared by every code box. Once the text no longer begins with the confirmed code, the Tag is
    ''' cleared, so a later LostFocus or search takes the text as a fresh code. This handler also
    ''' runs when the Carregar methods write the record's text. The Tag therefore survives a load
    ''' only if that text begins with the code.
    ''' </summary>
    Private Sub CodArtigo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.TextChanged, CodCentroCusto.TextChanged, _
                                                                                                    CodCliente.TextChanged, CodObjecto.TextChanged, _
                                                                                                    CodOT.TextChanged, CodRubrica.TextChanged, _
                                                                                                    CodTipoDocumento.TextChanged
        With CType(sender, TextBox)
            ' Tag is Nothing until a handler first assigns it, and this check keeps StartsWith
            ' from receiving it.
            If .Tag IsNot Nothing Then
                If Not .Text.StartsWith(.Tag) Then
                    .Tag = ""
                End If
            End If
        End With

        Return
    End Sub

    Private Sub CodCentroCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCentroCusto.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            Me.SeleccionarCentroCusto()
        End If
    End Sub

    ''' <summary>
    ''' Same dot rule as the article box. CodRubrica has it too, so typing a dot in any of these
    ''' three boxes drops the confirmed code.
    ''' </summary>
    Private Sub CodCentroCusto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodCentroCusto.KeyPress
        If e.KeyChar = "." Then
            CodCentroCusto.Tag = ""
        End If

        Return
    End Sub

    Private Sub CodCentroCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCentroCusto.LostFocus
        If CodCentroCusto.Text = "" Then
            CodCentroCusto.Tag = ""
        ElseIf CodCentroCusto.Tag <> "" Then
            If Not CodCentroCusto.Text.StartsWith(CodCentroCusto.Tag) Then
                CodCentroCusto.Tag = CodCentroCusto.Text
            End If
        Else
            CodCentroCusto.Tag = CodCentroCusto.Text
        End If

        CarregarCentroCusto()

        Return
    End Sub

    Private Sub CodCliente_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCliente.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            Me.SeleccionarCliente()
        End If
    End Sub

    ''' <summary>
    ''' CodCliente, CodObjecto, CodOT and CodTipoDocumento have no KeyPress handler, so a typed dot
    ''' does not clear their Tag. Only the shared TextChanged handler can clear it.
    ''' </summary>
    Private Sub CodCliente_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCliente.LostFocus
        If CodCliente.Text = "" Then
            CodCliente.Tag = ""
        ElseIf CodCliente.Tag <> "" Then
            If Not CodCliente.Text.StartsWith(CodCliente.Tag) Then
                CodCliente.Tag = CodCliente.Text
            End If
        Else
            CodCliente.Tag = CodCliente.Text
        End If

        CarregarCliente()

        Return
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            Me.SeleccionarObjecto()
        End If
    End Sub

    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        ElseIf CodObjecto.Tag <> "" Then
            If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                CodObjecto.Tag = CodObjecto.Text
            End If
        Else
            CodObjecto.Tag = CodObjecto.Text
        End If

        CarregarObjecto()

        Return
    End Sub

    Private Sub CodOT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodOT.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            Me.SeleccionarOT()
        End If
    End Sub

    Private Sub CodOT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodOT.LostFocus
        If CodOT.Text = "" Then
            CodOT.Tag = ""
        ElseIf CodOT.Tag <> "" Then
            If Not CodOT.Text.StartsWith(CodOT.Tag) Then
                CodOT.Tag = CodOT.Text
            End If
        Else
            CodOT.Tag = CodOT.Text
        End If

        CarregarOT()

        Return
    End Sub

    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            Me.SeleccionarRubrica()
        End If
    End Sub

    Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then
            CodRubrica.Tag = ""
        End If

        Return
    End Sub

    Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        ElseIf CodRubrica.Tag <> "" Then
            If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then
                CodRubrica.Tag = CodRubrica.Text
            End If
        Else
            CodRubrica.Tag = CodRubrica.Text
        End If

        CarregarRubrica()

        Return
    End Sub

    Private Sub CodTipoDocumento_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodTipoDocumento.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            Me.SeleccionarTipoDocumento()
        End If
    End Sub

    Private Sub CodTipoDocumento_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoDocumento.LostFocus
        If CodTipoDocumento.Text = "" Then
            CodTipoDocumento.Tag = ""
        ElseIf CodTipoDocumento.Tag <> "" Then
            If Not CodTipoDocumento.Text.StartsWith(CodTipoDocumento.Tag) Then
                CodTipoDocumento.Tag = CodTipoDocumento.Text
            End If
        Else
            CodTipoDocumento.Tag = CodTipoDocumento.Text
        End If

        CarregarTipoDocumento()

        Return
    End Sub

    ''' <summary>
    ''' Enter in either date box runs the search, and ProcurarRegistos validates both dates there.
    ''' </summary>
    Private Sub DataInicio_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataInicio.KeyDown, DataFim.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        End If

        Return
    End Sub

    Private Sub Limpar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Limpar.Click
        LimparFiltro()

        Return
    End Sub

    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

    Private Sub OT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OT.Click
        SeleccionarOT()
        CodOT.Focus()
    End Sub

    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click
        ProcurarRegistos()

        Return
    End Sub

    ''' <summary>
    ''' The free-text fields share the select-all and Enter-to-search behaviour of the code boxes
    ''' but have no Tag handling. Their text goes straight into LIKE clauses.
    ''' </summary>
    Private Sub RefDocumento_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefDocumento.GotFocus, DscDocumento.GotFocus, _
                                                                                                    Ref01.GotFocus, Ref02.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub RefDocumento_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RefDocumento.KeyDown, DscDocumento.KeyDown, _
                                                                                                                    Ref01.KeyDown, Ref02.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        End If

        Return
    End Sub

    Private Sub Rubrica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

    ''' <summary>
    ''' Focus moves on to RefDocumento, the next filter, and does not return to CodTipoDocumento.
    ''' </summary>
    Private Sub TipoDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDocumento.Click
        SeleccionarTipoDocumento()
        RefDocumento.Focus()
    End Sub

    ''' <summary>
    ''' Loads the article whose code is in CodArtigo.Tag, using Armazem and the current user. It
    ''' then writes the record's code back to Tag and its upper-cased text to Text, and shows the
    ''' box grey when a non-empty code belongs to an inactive record.
    ''' </summary>
    Public Sub CarregarArtigo()
        With RegArtigo
            ' Reloads when the cache is empty or holds a different code; otherwise the cached
            ' fields are reused.
            If String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> CodArtigo.Tag Then
                .CodArtigo = CodArtigo.Tag
                Funcoes.CarregarArtigoArmazem(RegArtigo, Armazem, Principal.Utilizador)
            End If
            ' Tag is set before Text, so the TextChanged handler checks the new text against the
            ' loaded code.
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
            ' Checking for an empty code first keeps a blank field in the normal colour whatever
            ' Inactivo holds.
            If Not String.IsNullOrEmpty(.CodArtigo) AndAlso .Inactivo Then
                CodArtigo.ForeColor = Color.Gray
            Else
                CodArtigo.ForeColor = SystemColors.WindowText
            End If
        End With

        Return
    End Sub

    Public Sub CarregarCentroCusto()
        With RegCentroCusto
            If String.IsNullOrEmpty(.CodCenCusto) OrElse .CodCenCusto <> CodCentroCusto.Tag Then
                .CodCenCusto = CodCentroCusto.Tag
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
            End If
            ' Unlike the article and Objecto loaders, the grey colour here depends only on
            ' Inactivo, with no empty-code check, and it is set before Tag and Text.
            CodCentroCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCentroCusto.Tag = .CodCenCusto
            CodCentroCusto.Text = .Texto.ToUpper
        End With

        Return
    End Sub

    ''' <summary>
    ''' Same cache-and-reload pattern, loading by code and current user, with no colour change.
    ''' </summary>
    Public Sub CarregarCliente()
        With RegCliente
            If String.IsNullOrEmpty(.CodCliente) OrElse .CodCliente <> CodCliente.Tag Then
                .CodCliente = CodCliente.Tag
                Funcoes.CarregarCliente(RegCliente, Principal.Utilizador)
            End If
            CodCliente.Tag = .CodCliente
            CodCliente.Text = .Texto.ToUpper
        End With

        Return
    End Sub

    ''' <summary>
    ''' Same cache pattern as CarregarArtigo. The overload used to load the record depends on the
    ''' login entity, and grey marks a non-empty code whose record is not Activo.
    ''' </summary>
    Public Sub CarregarObjecto()
        With RegObjecto
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then
                .CodObjecto = CodObjecto.Tag
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funcoes.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If
            End If
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            If Not String.IsNullOrEmpty(.CodObjecto) AndAlso Not .Activo Then
                CodObjecto.ForeColor = Color.Gray
            Else
                CodObjecto.ForeColor = SystemColors.WindowText
            End If
        End With

        Return
    End Sub

    ''' <summary>
    ''' Picks the loader overload by the same login-entity rules as CarregarObjecto, and changes no
    ''' colour.
    ''' </summary>
    Public Sub CarregarOT()
        With RegOT
            If String.IsNullOrEmpty(.CodOT) OrElse .CodOT <> CodOT.Tag Then
                .CodOT = CodOT.Tag
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarOT(RegOT, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarOT(RegOT, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funcoes.CarregarOT(RegOT, Principal.Utilizador)
                End If
            End If
            CodOT.Tag = .CodOT
            CodOT.Text = .Texto.ToUpper
        End With

        Return
    End Sub

    ''' <summary>
    ''' Same cache pattern. The loader receives True as its second argument and no user.
    ''' </summary>
    Public Sub CarregarRubrica()
        With RegRubrica
            If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubrica.Tag Then
                .CodRubrica = CodRubrica.Tag
                Parametros.CarregarRubrica(RegRubrica, True)
            End If
            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With

        Return
    End Sub

    ''' <summary>
    ''' Besides the usual load, refreshes the two reference captions from the loaded type.
    ''' </summary>
    Public Sub CarregarTipoDocumento()
        With RegTipoDocumento
            If String.IsNullOrEmpty(.CodTipoDocumento) OrElse .CodTipoDocumento <> CodTipoDocumento.Tag Then
                .CodTipoDocumento = CodTipoDocumento.Tag
                Parametros.CarregarTipoDocumento(RegTipoDocumento)
            End If
            CodTipoDocumento.Tag = .CodTipoDocumento
            ' The box shows Texto only when it equals the literal "<-->", and the code otherwise.
            ' After a normal load, Text therefore equals the code and the Tag survives
            ' TextChanged.
            If .Texto = "<-->" Then
                CodTipoDocumento.Text = .Texto.ToUpper
            Else
                CodTipoDocumento.Text = .CodTipoDocumento.ToUpper
            End If
            ' TxtRef01 and TxtRef02 name the reference fields when they are set; empty values fall
            ' back to keys F0087 and F0088, the same captions LimparFiltro restores.
            LBRef01.Text = If(.TxtRef01 <> "", .TxtRef01 & ":", Funcoes.LoadString("F0087") & ":")
            LBRef02.Text = If(.TxtRef02 <> "", .TxtRef02 & ":", Funcoes.LoadString("F0088") & ":")
        End With

        Return
    End Sub

    ''' <summary>
    ''' Resets every filter to empty without touching the cached Reg records. Because the Tags
    ''' become empty, the next Carregar call on a non-empty cache reloads. Condicao and the
    ''' MovArmazem strings keep their last values until ProcurarRegistos runs again.
    ''' </summary>
    Public Sub LimparFiltro()
        CodTipoDocumento.Tag = ""
        CodTipoDocumento.Text = ""
        RefDocumento.Text = ""
        LBRef01.Text = Funcoes.LoadString("F0087") & ":"
        Ref01.Text = ""
        LBRef02.Text = Funcoes.LoadString("F0088") & ":"
        Ref02.Text = ""
        DscDocumento.Text = ""
        DataInicio.DateValue = ""
        DataFim.DateValue = ""
        CodArtigo.Tag = ""
        CodArtigo.Text = ""
        CodArtigo.ForeColor = SystemColors.WindowText
        CodOT.Tag = ""
        CodOT.Text = ""
        CodObjecto.Tag = ""
        CodObjecto.Text = ""
        CodObjecto.ForeColor = SystemColors.WindowText
        ' Unchecking fires CheckedChanged, which disables the related button and code box.
        CBCentroCusto.Checked = False
        CodCentroCusto.ForeColor = SystemColors.WindowText
        CodCentroCusto.Tag = ""
        CodCentroCusto.Text = ""
        CBCliente.Checked = False
        CodCliente.Tag = ""
        CodCliente.Text = ""
        CodRubrica.Tag = ""
        CodRubrica.Text = ""

        Return
    End Sub

    ''' <summary>
    ''' Validates the dates, then appends one clause to Condicao and one to MovArmazem.CondImprimir
    ''' for each filled filter, in a fixed order, plus one summary line. It then closes with OK. A
    ''' validation failure shows a message, focuses the bad field and returns before the outputs or
    ''' DialogResult change.
    ''' </summary>
    Public Sub ProcurarRegistos()
        Dim textoimpressao As String = String.Empty
        Dim textopesquisa As String = String.Empty

        ' A non-empty value that is not a date stops the search; an empty box just means no bound.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) And Not IsDate(DataInicio.DateValue) Then
            MsgBox(Funcoes.LoadString("F0019"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataInicio.Focus()

            Return
        End If

        If Not String.IsNullOrEmpty(DataFim.DateValue) And Not IsDate(DataFim.DateValue) Then
            MsgBox(Funcoes.LoadString("F0021"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataFim.Focus()

            Return
        End If

        ' This check runs only when both bounds are given. A start later than the end is rejected,
        ' and focus goes to the end date.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso Not String.IsNullOrEmpty(DataFim.DateValue) Then
            If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
                MsgBox(Funcoes.LoadString("F0022"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                DataFim.Focus()

                Return
            End If
        End If

        ' All three outputs restart empty, so clauses from an earlier run never carry over.
        Condicao = ""
        MovArmazem.CondImprimir = ""
        MovArmazem.FiltroMovArmazem = ""

        ' Reconciles the type code before it is used. Text typed without a confirmed Tag is taken
        ' as the code and loaded, and a cleared box clears the Tag. The same block runs below for
        ' the article, OT, Objecto, CentroCusto, Cliente and Rubrica fields.
        If String.IsNullOrEmpty(CodTipoDocumento.Tag) Then
            If Not String.IsNullOrEmpty(CodTipoDocumento.Text) Then
                CodTipoDocumento.Tag = CodTipoDocumento.Text
                CarregarTipoDocumento()
            End If
        Else
            If String.IsNullOrEmpty(CodTipoDocumento.Text) Then
                CodTipoDocumento.Tag = CodTipoDocumento.Text
            End If
        End If

        ' Each filter checks whether Condicao is still empty: the first filter assigns, and later
        ' ones append and put a NewLine before their summary line. Equality clauses quote the Tag
        ' through Funcoes.FixString.
        If Not String.IsNullOrEmpty(CodTipoDocumento.Tag) Then
            If Len(Condicao) = 0 Then
                Condicao = "AND (Cadap.CodTipMov = '" & Funcoes.FixString(CodTipoDocumento.Tag) & "') "
                MovArmazem.CondImprimir = "AND ({Cadap.CodTipMov} = '" & Funcoes.FixString(CodTipoDocumento.Tag) & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0026") & " " & CodTipoDocumento.Tag
            Else
                Condicao &= "AND (Cadap.CodTipMov = '" & Funcoes.FixString(CodTipoDocumento.Tag) & "') "
                MovArmazem.CondImprimir &= "AND ({Cadap.CodTipMov} = '" & Funcoes.FixString(CodTipoDocumento.Tag) & "') "
                MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funcoes.LoadString("F0026") & " " & CodTipoDocumento.Tag
            End If
        End If

        ' Text filters use LIKE and prepare the text separately for each output:
        ' ValidarTextoPesquisa for the query clause and ValidarTextoImpressão for the print
        ' clause. The summary shows the text as typed.
        If Not String.IsNullOrEmpty(RefDocumento.Text) Then
            textoimpressao = Funcoes.ValidarTextoImpressão(RefDocumento.Text)
            textopesquisa = Funcoes.ValidarTextoPesquisa(RefDocumento.Text)
            If Len(Condicao) = 0 Then
                Condicao = "AND (Cadap.CodRefere LIKE '" & Funcoes.FixString(textopesquisa) & "') "
                MovArmazem.CondImprimir = "AND ({Cadap.CodRefere} LIKE '" & Funcoes.FixString(textoimpressao) & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0027") & " " & RefDocumento.Text
            Else
                Condicao &= "AND (Cadap.CodRefere LIKE '" & Funcoes.FixString(textopesquisa) & "') "
                MovArmazem.CondImprimir &= "AND ({Cadap.CodRefere} LIKE '" & Funcoes.FixString(textoimpressao) & "') "
                MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funcoes.LoadString("F0027") & " " & RefDocumento.Text
            End If
        End If

        ' Ref01 and Ref02 filter the Gastos reference fields, and their captions come from the
        ' loaded document type.
        If Not String.IsNullOrEmpty(Ref01.Text) Then
            textoimpressao = Funcoes.ValidarTextoImpressão(Ref01.Text)
            textopesquisa = Funcoes.ValidarTextoPesquisa(Ref01.Text)
            If Len(Condicao) = 0 Then
                Condicao = "AND (Gastos.CodRef01_ LIKE '" & Funcoes.FixString(textopesquisa) & "') "
                MovArmazem.CondImprimir = "AND ({Gastos.CodRef01_} LIKE '" & Funcoes.FixString(textoimpressao) & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0028") & " " & Ref01.Text
            Else
                Condicao &= "AND (Gastos.CodRef01_ LIKE '" & Funcoes.FixString(textopesquisa) & "') "
                MovArmazem.CondImprimir &= "AND ({Gastos.CodRef01_} LIKE '" & Funcoes.FixString(textoimpressao) & "') "
                MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funcoes.LoadString("F0028") & " " & Ref01.Text
            End If
        End If

        If Not String.IsNullOrEmpty(Ref02.Text) Then
            textoimpressao = Funcoes.ValidarTextoImpressão(Ref02.Text)
            textopesquisa = Funcoes.ValidarTextoPesquisa(Ref02.Text)
            If Len(Condicao) = 0 Then
                Condicao = "AND (Gastos.CodRef02_ LIKE '" & Funcoes.FixString(textopesquisa) & "') "
                MovArmazem.CondImprimir = "AND ({Gastos.CodRef02_} LIKE '" & Funcoes.FixString(textoimpressao) & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0029") & " " & Ref02.Text
            Else
                Condicao &= "AND (Gastos.CodRef02_ LIKE '" & Funcoes.FixString(textopesquisa) & "') "
                MovArmazem.CondImprimir &= "AND ({Gastos.CodRef02_} LIKE '" & Funcoes.FixString(textoimpressao) & "') "
                MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funcoes.LoadString("F0029") & " " & Ref02.Text
            End If
        End If


        ' The description filter matches Gastos.DscGastos with the same pair of prepared texts.
        If Not String.IsNullOrEmpty(DscDocumento.Text) Then
            textoimpressao = Funcoes.ValidarTextoImpressão(DscDocumento.Text)
            textopesquisa = Funcoes.ValidarTextoPesquisa(DscDocumento.Text)
            If Len(Condicao) = 0 Then
                Condicao = "AND (Gastos.DscGastos LIKE '" & Funcoes.FixString(textopesquisa) & "') "
                MovArmazem.CondImprimir = "AND ({Gastos.DscGastos} LIKE '" & Funcoes.FixString(textoimpressao) & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0030") & " " & DscDocumento.Text
            Else
                Condicao &= "AND (Gastos.DscGastos LIKE '" & Funcoes.FixString(textopesquisa) & "') "
                MovArmazem.CondImprimir &= "AND ({Gastos.DscGastos} LIKE '" & Funcoes.FixString(textoimpressao) & "') "
                MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funcoes.LoadString("F0030") & " " & DscDocumento.Text
            End If
        End If

        ' The start date gives a >= bound, formatted by FData for the query and by FImpData for
        ' print. Its summary line ends with a space so that an end date can continue it.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) Then
            If Len(Condicao) = 0 Then
                Condicao = "AND (Movimentos.DatMovMto >= " & Funcoes.FData(DataInicio.DateValue) & ") "
                MovArmazem.CondImprimir = "AND ({Movimentos.DatMovMto} >= " & Funcoes.FImpData(DataInicio.DateValue) & ") "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0023") & " " & DataInicio.DateValue & " "
            Else
                Condicao &= "AND (Movimentos.DatMovMto >= " & Funcoes.FData(DataInicio.DateValue) & ") "
                MovArmazem.CondImprimir &= "AND ({Movimentos.DatMovMto} >= " & Funcoes.FImpData(DataInicio.DateValue) & ") "
                MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funcoes.LoadString("F0023") & " " & DataInicio.DateValue & " "
            End If
        End If

        ' The end bound goes through Funcoes.DiaCompleto before formatting, in both the query
        ' clause and the print clause.
        If Not String.IsNullOrEmpty(DataFim.DateValue) Then
            If Len(Condicao) = 0 Then
                Condicao = "AND (Movimentos.DatMovMto <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & ") "
                MovArmazem.CondImprimir = "AND ({Movimentos.DatMovMto} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & ") "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0024") & " " & DataFim.DateValue & " "
            Else
                Condicao &= "AND (Movimentos.DatMovMto <= " & Funcoes.FData(Funcoes.DiaCompleto(DataFim.DateValue)) & ") "
                MovArmazem.CondImprimir &= "AND ({Movimentos.DatMovMto} <= " & Funcoes.FImpData(Funcoes.DiaCompleto(DataFim.DateValue)) & ") "
                ' Without a start date the end date starts a new line. With a start date, F0025
                ' continues the start date's line, separated by its trailing space.
                If String.IsNullOrEmpty(DataInicio.DateValue) Then
                    MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funcoes.LoadString("F0024") & " " & DataFim.DateValue & " "
                Else
                    MovArmazem.FiltroMovArmazem &= Funcoes.LoadString("F0025") & " " & DataFim.DateValue & " "
                End If
            End If
        End If

        If String.IsNullOrEmpty(CodArtigo.Tag) Then
            If Not String.IsNullOrEmpty(CodArtigo.Text) Then
                CodArtigo.Tag = CodArtigo.Text
                CarregarArtigo()
            End If
        Else
            If String.IsNullOrEmpty(CodArtigo.Text) Then
                CodArtigo.Tag = CodArtigo.Text
            End If
        End If

        ' Matches Movimentos.CodArtigo against the confirmed code, while the summary shows the
        ' article's displayed text.
        If Not String.IsNullOrEmpty(CodArtigo.Tag) Then
            If Len(Condicao) = 0 Then
                Condicao = "AND (Movimentos.CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "') "
                MovArmazem.CondImprimir = "AND ({Movimentos.CodArtigo} = '" & Funcoes.FixString(CodArtigo.Tag) & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0204") & " " & CodArtigo.Text
            Else
                Condicao &= "AND (Movimentos.CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "') "
                MovArmazem.CondImprimir &= "AND ({Movimentos.CodArtigo} = '" & Funcoes.FixString(CodArtigo.Tag) & "') "
                MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funcoes.LoadString("F0204") & " " & CodArtigo.Text
            End If
        End If

        If String.IsNullOrEmpty(CodOT.Tag) Then
            If Not String.IsNullOrEmpty(CodOT.Text) Then
                CodOT.Tag = CodOT.Text
                CarregarOT()
            End If
        Else
            If String.IsNullOrEmpty(CodOT.Text) Then
                CodOT.Tag = CodOT.Text
            End If
        End If

        ' The OT filter compares Cadap.CodOrdClb with the confirmed code.
        If Not String.IsNullOrEmpty(CodOT.Tag) Then
            If Len(Condicao) = 0 Then
                Condicao = "AND (Cadap.CodOrdClb = '" & Funcoes.FixString(CodOT.Tag) & "') "
                MovArmazem.CondImprimir = "AND ({Cadap.CodOrdClb} = '" & Funcoes.FixString(CodOT.Tag) & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0060") & " " & CodOT.Text
            Else
                Condicao &= "AND (Cadap.CodOrdClb = '" & Funcoes.FixString(CodOT.Tag) & "') "
                MovArmazem.CondImprimir &= "AND ({Cadap.CodOrdClb} = '" & Funcoes.FixString(CodOT.Tag) & "') "
                MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funcoes.LoadString("F0060") & " " & CodOT.Text
            End If
        End If

        If String.IsNullOrEmpty(CodObjecto.Tag) Then
            If Not String.IsNullOrEmpty(CodObjecto.Text) Then
                CodObjecto.Tag = CodObjecto.Text
                CarregarObjecto()
            End If
        Else
            If String.IsNullOrEmpty(CodObjecto.Text) Then
                CodObjecto.Tag = CodObjecto.Text
            End If
        End If

        If Not String.IsNullOrEmpty(CodObjecto.Tag) Then
            If Len(Condicao) = 0 Then
                Condicao = "AND (Cadap.CodObjeto = '" & Funcoes.FixString(CodObjecto.Tag) & "') "
                MovArmazem.CondImprimir = "AND ({Cadap.CodObjeto} = '" & Funcoes.FixString(CodObjecto.Tag) & "') "
                ' Same product split as the Objecto caption in Load: F1534 for AWW and AWWE, F0061
                ' otherwise.
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F1534") & " " & CodObjecto.Text
                Else
                    MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0061") & " " & CodObjecto.Text
                End If
            Else
                Condicao &= "AND (Cadap.CodObjeto = '" & Funcoes.FixString(CodObjecto.Tag) & "') "
                MovArmazem.CondImprimir &= "AND ({Cadap.CodObjeto} = '" & Funcoes.FixString(CodObjecto.Tag) & "') "
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funcoes.LoadString("F1534") & " " & CodObjecto.Text
                Else
                    MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funcoes.LoadString("F0061") & " " & CodObjecto.Text
                End If
            End If
        End If

        ' CentroCusto and Cliente share one bracketed group. With both boxes ticked and both codes
        ' given, the group reads ( FlgTipEnt = 'I' AND (CodCenCst match) OR FlgTipEnt = 'E' AND
        ' CodCliNte match ). Because AND binds before OR, each code applies only to its own flag.
        ' The group is appended without checking whether Condicao is empty, so it starts with AND
        ' like every other clause.
        If ((CBCentroCusto.Checked = True) Or (CBCliente.Checked = True)) Then
            Condicao &= "AND ("
            MovArmazem.CondImprimir &= "AND ("
        End If

        ' Ticking the box without a code still restricts the results to FlgTipEnt 'I'; a code only
        ' narrows them further.
        If CBCentroCusto.Checked = True Then            'Centro de Custos
            Condicao &= "Cadap.FlgTipEnt = 'I' "
            MovArmazem.CondImprimir &= "{Cadap.FlgTipEnt} = 'I' "
            If String.IsNullOrEmpty(CodCentroCusto.Tag) Then
                If Not String.IsNullOrEmpty(CodCentroCusto.Text) Then
                    CodCentroCusto.Tag = CodCentroCusto.Text
                    CarregarCentroCusto()
                End If
            Else
                If String.IsNullOrEmpty(CodCentroCusto.Text) Then
                    CodCentroCusto.Tag = CodCentroCusto.Text
                End If
            End If
            ' Matches the code itself or any value fitting the pattern ToChildTree builds from the
            ' code followed by a dot. The print clause builds its pattern with ToChildTreePrint.
            If Not String.IsNullOrEmpty(CodCentroCusto.Tag) Then
                'TreeView - Folhas
                Condicao &= "AND (Cadap.CodCenCst = '" & Funcoes.FixString(CodCentroCusto.Tag) & "' OR Cadap.CodCenCst LIKE '" & (Funcoes.FixString(CodCentroCusto.Tag & ".")).ToChildTree & "') "
                MovArmazem.CondImprimir &= "AND ({Cadap.CodCenCst} = '" & Funcoes.FixString(CodCentroCusto.Tag) & "' OR {Cadap.CodCenCst} LIKE '" & (Funcoes.FixString(CodCentroCusto.Tag & ".")).ToChildTreePrint & "') "
                ' The summary checks FiltroMovArmazem rather than Condicao, because Condicao
                ' already holds the AND ( opened above and is no longer empty.
                If MovArmazem.FiltroMovArmazem = "" Then
                    MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0062") & " " & CodCentroCusto.Text
                Else
                    MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funcoes.LoadString("F0062") & " " & CodCentroCusto.Text
                End If
            End If
        End If
        'Cliente
        If CBCliente.Checked = True Then
            ' When CentroCusto is also ticked, the Cliente part joins with OR, so rows with either
            ' flag pass.
            If CBCentroCusto.Checked = False Then
                Condicao &= "Cadap.FlgTipEnt = 'E' "
                MovArmazem.CondImprimir &= "{Cadap.FlgTipEnt} = 'E' "
            Else
                Condicao &= "OR Cadap.FlgTipEnt = 'E' "
                MovArmazem.CondImprimir &= "OR {Cadap.FlgTipEnt} = 'E' "
            End If
            If String.IsNullOrEmpty(CodCliente.Tag) Then
                If Not String.IsNullOrEmpty(CodCliente.Text) Then
                    CodCliente.Tag = CodCliente.Text
                    CarregarCliente()
                End If
            Else
                If String.IsNullOrEmpty(CodCliente.Text) Then
                    CodCliente.Tag = CodCliente.Text
                End If
            End If
            ' This clause has no parentheses of its own. AND precedence keeps it tied to the 'E'
            ' test inside the group.
            If CodCliente.Tag <> "" Then
                Condicao &= "AND Cadap.CodCliNte = '" & Funcoes.FixString(CodCliente.Tag) & "' "
                MovArmazem.CondImprimir &= "AND {Cadap.CodCliNte} = '" & Funcoes.FixString(CodCliente.Tag) & "' "
                If MovArmazem.FiltroMovArmazem = "" Then
                    MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0063") & " " & CodCliente.Text
                Else
                    MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funcoes.LoadString("F0063") & " " & CodCliente.Text
                End If
            End If
        End If
        ' Closes the group under the same condition that opened it, so the brackets balance.
        If ((CBCentroCusto.Checked = True) Or (CBCliente.Checked = True)) Then
            Condicao &= ") "
            MovArmazem.CondImprimir &= ") "
        End If

        If String.IsNullOrEmpty(CodRubrica.Tag) Then
            If Not String.IsNullOrEmpty(CodRubrica.Text) Then
                CodRubrica.Tag = CodRubrica.Text
                CarregarRubrica()
            End If
        Else
            If String.IsNullOrEmpty(CodRubrica.Text) Then
                CodRubrica.Tag = CodRubrica.Text
            End If
        End If

        ' Rubrica uses the same code-or-pattern match as CentroCusto, applied to Cadap.CodConta_.
        If Not String.IsNullOrEmpty(CodRubrica.Tag) Then
            If Len(Condicao) = 0 Then
                Condicao = "AND (Cadap.CodConta_ = '" & Funcoes.FixString(CodRubrica.Tag) & "' OR Cadap.CodConta_ LIKE '" & (Funcoes.FixString(CodRubrica.Tag & ".")).ToChildTree & "') "
                MovArmazem.CondImprimir = "AND ({Cadap.CodConta_} = '" & Funcoes.FixString(CodRubrica.Tag) & "' OR {Cadap.CodConta_} LIKE '" & (Funcoes.FixString(CodRubrica.Tag & ".")).ToChildTreePrint & "') "
                MovArmazem.FiltroMovArmazem = Funcoes.LoadString("F0064") & " " & CodRubrica.Text
            Else
                Condicao &= "AND (Cadap.CodConta_ = '" & Funcoes.FixString(CodRubrica.Tag) & "' OR Cadap.CodConta_ LIKE '" & (Funcoes.FixString(CodRubrica.Tag & ".")).ToChildTree & "') "
                MovArmazem.CondImprimir &= "AND ({Cadap.CodConta_} = '" & Funcoes.FixString(CodRubrica.Tag) & "' OR {Cadap.CodConta_} LIKE '" & (Funcoes.FixString(CodRubrica.Tag & ".")).ToChildTreePrint & "') "
                MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funcoes.LoadString("F0064") & " " & CodRubrica.Text
            End If
        End If

        ' Setting OK closes the modal dialog with the outputs built above.
        DialogResult = DialogResult.OK

        Return
    End Sub

    ''' <summary>
    ''' Sets up the shared article picker for single selection in Armazem with the OT and Objecto
    ''' codes cleared, and shows it modally. On OK it copies the chosen code into the Tag and loads
    ''' the record.
    ''' </summary>
    Public Sub SeleccionarArtigo()
        With Principal.SelArtigosArmazem
            .Armazem = Armazem
            .SelArmazem = False
            .MultiArtigos = False
            .CodigoOT = ""
            .CódigoObjecto = ""
            .ShowDialog()

            ' DoEvents processes the window messages still queued after the picker closes, before
            ' its result is read.
            System.Windows.Forms.Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                ' ObjPrincipal names the list that held the selection: LVParam items carry the
                ' code in Tag, and LVSubstitutos items carry it in Text.
                If .ObjPrincipal = .LVParam.Name Then
                    CodArtigo.Tag = CType(.LVParam, ListView).SelectedItems(0).Tag
                ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                    CodArtigo.Tag = CType(.LVSubstitutos, ListView).SelectedItems(0).Text
                End If

                CarregarArtigo()
            End If
        End With

        Return
    End Sub

    ''' <summary>
    ''' Single-selection tree picker in filter mode. An existing code is passed as Nível1, and on OK
    ''' the selected node's Tag becomes the code.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()
        With Principal.SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            If CodCentroCusto.Tag <> "" Then
                .Nível1 = CodCentroCusto.Tag
            End If
            .ShowDialog()

            System.Windows.Forms.Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                CodCentroCusto.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With

        Return
    End Sub

    ''' <summary>
    ''' Same pattern over a list picker. An existing code is passed as Item, and the first selected
    ''' item's Text becomes the code.
    ''' </summary>
    Public Sub SeleccionarCliente()
        With Principal.SelCliente
            .Filtro = True
            .MultiCliente = False
            .Parametrização = False
            If CodCliente.Tag <> "" Then
                .Item = CodCliente.Tag
            End If
            .ShowDialog()

            System.Windows.Forms.Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                CodCliente.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarCliente()
            End If
        End With

        Return
    End Sub

    ''' <summary>
    ''' Opens without passing the current code. On OK the first selected item's Text becomes the
    ''' code.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            .MultiObjectos = False
            .ShowDialog()

            System.Windows.Forms.Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                CodObjecto.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With

        Return
    End Sub

    ''' <summary>
    ''' Uses the SelTiposTrabalho picker for the OT field, taking the first selected item's Text as
    ''' the code.
    ''' </summary>
    Public Sub SeleccionarOT()
        With Principal.SelTiposTrabalho
            .MultiOTS = False
            .ShowDialog()

            System.Windows.Forms.Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                CodOT.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarOT()
            End If
        End With

        Return
    End Sub

    ''' <summary>
    ''' Tree picker like the CentroCusto one, with Nível1 set from the current code and the selected
    ''' node's Tag taken on OK.
    ''' </summary>
    Public Sub SeleccionarRubrica()
        With Principal.SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            If CodRubrica.Tag <> "" Then
                .Nível1 = CodRubrica.Tag
            End If
            .ShowDialog()

            System.Windows.Forms.Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                CodRubrica.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
                CarregarRubrica()
            End If
        End With

        Return
    End Sub

    ''' <summary>
    ''' List picker with Item set from the current code. Loading the picked type also refreshes the
    ''' LBRef01 and LBRef02 captions.
    ''' </summary>
    Public Sub SeleccionarTipoDocumento()
        With Principal.SelTiposDocumentos
            .Parametrização = False
            .MultiTiposDocumentos = False
            If CodTipoDocumento.Tag <> "" Then
                .Item = CodTipoDocumento.Tag
            End If
            .ShowDialog()

            System.Windows.Forms.Application.DoEvents()
            If .DialogResult = DialogResult.OK Then
                CodTipoDocumento.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarTipoDocumento()
            End If
        End With

        Return
    End Sub
End Class
