' Implements a filter dialog for maintenance plan records. The user enters an object, a work type,
' a plan code or description and two flags, then presses Enter or the search button.
' ProcurarRegistos then builds three public strings and closes the dialog with OK for the caller
' to read: Condicao holds SQL "AND" fragments, CondicaoImp holds the same criteria in a report
' formula syntax with braced field names, and FiltroFMP holds a readable summary. The code text
' boxes keep their resolved code in Tag, and the Carregar methods turn that code into display text
' through the cached records. Escape closes the dialog with Cancel.
Imports ObsaRen.Parametros
Imports ObsaRen.Functions

Public Class ConjuntoPlanosManutencao
    Private ReadOnly Funções As New ObsaRen.Functions
    Private ReadOnly Parametros As New ObsaRen.Parametros
    Private ReadOnly Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Cached object record. CarregarObjecto reloads it only when its code is empty or differs from
    ''' CodObjecto.Tag, so repeated focus changes do not requery.
    ''' </summary>
    Private RegObjecto As ObsaRen.Functions.Objecto
    ''' <summary>
    ''' Cached work type record, reloaded by CarregarTipoTrabalho under the same rule against
    ''' CodTipoTrabalho.Tag.
    ''' </summary>
    Private RegTipoTrabalho As New ObsaRen.Parametros.TipoTrabalho
    ''' <summary>
    ''' Output of ProcurarRegistos. It is reset at the start of every search, and each fragment
    ''' begins with "AND " so the caller can append it to an existing condition.
    ''' </summary>
    Public Condicao As String
    Public CondicaoImp As String = String.Empty
    Public FiltroFMP As String = String.Empty

    Private Sub ConjuntoPlanosManutenção_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then DialogResult = Windows.Forms.DialogResult.Cancel : Return
    End Sub

    Private Sub ConjuntoPlanosManutenção_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The helper instances take the current product from Principal before this form makes any
        ' of its calls through them.
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            Me.Text = .LoadString("F0638")
            Me.LimparFiltro.Text = .LoadString("F0002")
            Me.Procurar.Text = .LoadString("F0003")
            ' Carregar o nome dos campos
            Me.CBListagem.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1522", "F1084"))
            Me.Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            Me.LBDscObjecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1533", "F0596")) & ":"
            Me.TipoTrabalho.Text = .LoadString("F0276")
            Me.GBPlanoManutencao.Text = .LoadString("F0639")
            Me.LBCodFMP.Text = .LoadString("F0181") & ":"
            Me.LBDscFMP.Text = .LoadString("F0137") & ":"
            Me.CBSemOT.Text = .LoadString("F4061")
            Me.CBInactivo.Text = .LoadString("F0703")
        End With
    End Sub

    Private Sub CBListagem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBListagem.CheckedChanged
        ' ProcurarRegistos checks Enabled on these fields, so in list mode the single object code
        ' and description criteria are dropped in favour of the shared object condition.
        Objecto.Enabled = Not CBListagem.Checked
        CodObjecto.Enabled = Not CBListagem.Checked
        LBDscObjecto.Enabled = Not CBListagem.Checked
        DscObjecto.Enabled = Not CBListagem.Checked
    End Sub

    ''' <summary>
    ''' Enter in any of these controls runs the search, which also closes the dialog with OK.
    ''' </summary>
    Private Sub CBListagem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CBListagem.KeyDown, _
                                                                                                                 DscObjecto.KeyDown, _
                                                                                                                 DscFMP.KeyDown, _
                                                                                                                 CodFMP.KeyDown, _
                                                                                                                 CBSemOT.KeyDown, _
                                                                                                                 CBInactivo.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    ''' <summary>
    ''' Selecting all text on focus lets a new code overwrite the old one directly.
    ''' </summary>
    Private Sub CodObjecto_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.GotFocus, CodTipoTrabalho.GotFocus
        Dim Obj As TextBox = sender
        Obj.SelectAll()
    End Sub

    ''' <summary>
    ''' Exit Sub stops an Enter press from also reaching the F4 test; F4 opens the object selector.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos() : Exit Sub
        If e.KeyCode = Keys.F4 Then SeleccionarObjecto()
    End Sub

    ''' <summary>
    ''' Tag holds the last resolved code. Empty text clears it. If the text no longer begins with
    ''' Tag, the typed text becomes the new code. If it still begins with Tag, Tag is kept: with Tag
    ''' "P01" and text "P01 BOMBA" the code stays "P01", while typing "P02" makes Tag "P02".
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then CodObjecto.Tag = "" : GoTo 10
        If CodObjecto.Tag <> "" Then
            If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = CodObjecto.Text
        Else
            CodObjecto.Tag = CodObjecto.Text
        End If
10:     CarregarObjecto()
    End Sub

    ''' <summary>
    ''' Editing the text so that it no longer begins with Tag drops the resolved code, so the typed
    ''' text is taken as new input on LostFocus or search.
    ''' </summary>
    Private Sub CodObjecto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged, CodTipoTrabalho.TextChanged
        Dim Obj As TextBox = sender
        If Not String.IsNullOrEmpty(Obj.Tag) Then If Not Obj.Text.StartsWith(Obj.Tag) Then Obj.Tag = ""
    End Sub

    Private Sub CodTipoTrabalho_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodTipoTrabalho.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos() : Exit Sub
        If e.KeyCode = Keys.F4 Then SeleccionarTipoTrabalho()
    End Sub

    ''' <summary>
    ''' Applies the same Tag rule as CodObjecto_LostFocus, then resolves the work type.
    ''' </summary>
    Private Sub CodTipoTrabalho_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodTipoTrabalho.LostFocus
        If CodTipoTrabalho.Text = "" Then CodTipoTrabalho.Tag = "" : GoTo 10
        If CodTipoTrabalho.Tag <> "" Then
            If Not CodTipoTrabalho.Text.StartsWith(CodTipoTrabalho.Tag) Then CodTipoTrabalho.Tag = CodTipoTrabalho.Text
        Else
            CodTipoTrabalho.Tag = CodTipoTrabalho.Text
        End If
10:     CarregarTipoTrabalho()
    End Sub

    ''' <summary>
    ''' Tags are cleared as well as texts, so a stale resolved code cannot reach the next search.
    ''' The cached records are left alone and are compared against the empty Tag on the next load.
    ''' </summary>
    Private Sub LimparFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        Me.CBListagem.Checked = False

        Me.CodObjecto.Tag = ""
        Me.CodObjecto.Text = ""
        Me.DscObjecto.Text = ""

        Me.CodTipoTrabalho.Tag = ""
        Me.CodTipoTrabalho.Text = ""

        Me.CodFMP.Text = ""
        Me.DscFMP.Text = ""
        Me.CBSemOT.Checked = False
        Me.CBInactivo.Checked = False
    End Sub

    Private Sub Objecto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Objecto.Click
        SeleccionarObjecto() : CodObjecto.Focus()
    End Sub

    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    Private Sub TipoTrabalho_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TipoTrabalho.Click
        SeleccionarTipoTrabalho() : CodTipoTrabalho.Focus()
    End Sub

    ''' <summary>
    ''' Resolves CodObjecto.Tag into the cached record and updates the text box from it. An empty
    ''' cached code always triggers a load.
    ''' </summary>
    Sub CarregarObjecto()
        With RegObjecto
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then
                .CodObjecto = CodObjecto.Tag
                ' Verificar Login Neste Objecto
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                    GoTo 10
                End If
                If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                    GoTo 10
                End If
                ' Verificar Ultimo Objecto Utilizado
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If
10:         CodObjecto.Tag = .CodObjecto
            ' Tag is overwritten with the loader's code, so whatever code the loader settled on is
            ' the one the search uses. Inactive objects are shown in gray.
            CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
        End With
    End Sub

    ''' <summary>
    ''' Resolves CodTipoTrabalho.Tag through Parametros only when the cached code is empty or
    ''' different, then writes the record's code back to Tag and its text in upper case.
    ''' </summary>
    Sub CarregarTipoTrabalho()
        With RegTipoTrabalho
            If String.IsNullOrEmpty(.CodTipoTrabalho) OrElse .CodTipoTrabalho <> CodTipoTrabalho.Tag Then
                .CodTipoTrabalho = CodTipoTrabalho.Tag
                Parametros.CarregarTipoTrabalho(RegTipoTrabalho)
            End If
            CodTipoTrabalho.Tag = .CodTipoTrabalho
            CodTipoTrabalho.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Criteria are appended in a fixed order, and each one adds to all three outputs. The Tag
    ''' reconciliation here matters because Enter starts a search without LostFocus having run.
    ''' </summary>
    Sub ProcurarRegistos()
        Condicao = ""
        CondicaoImp = ""
        FiltroFMP = ""

        ' Procurar Listagem de Objectos
        If CBListagem.Checked = True Then
            ' The shared object condition is cut from "FROM" onward and wrapped in a subselect.
            ' For example, "SELECT * FROM Objectos WHERE X" gives "AND Fichas.CodObjeto IN (SELECT
            ' Objectos.CodObjeto FROM Objectos WHERE X) ". The text must contain "FROM" in that
            ' case, or Substring raises an exception on index -1.
            If Principal.CondiçãoObjecto <> "" Then
                Condicao = "AND Fichas.CodObjeto IN " & _
                           "(SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") "
                CondicaoImp = Principal.CondiçãoImpObjecto & " "
                FiltroFMP = Principal.FObjecto
            End If
        End If

        Dim Valor1, Valor2 As String
        ' Verificar o Objecto
        If CodObjecto.Enabled Then
            ' Typed text with no resolved code becomes the code, and empty text clears it.
            ' Otherwise the resolved Tag is used in the conditions while the summary shows the
            ' text.
            If CodObjecto.Tag = String.Empty And CodObjecto.Text <> String.Empty Then
                CodObjecto.Tag = CodObjecto.Text
            ElseIf CodObjecto.Text = String.Empty Then
                CodObjecto.Tag = CodObjecto.Text
            End If
            If CodObjecto.Tag <> String.Empty Then
                ' FixString is applied to every value placed inside quoted literals in both
                ' condition strings.
                Condicao &= "AND Fichas.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' "
                CondicaoImp &= "AND {Fichas.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' "
                FiltroFMP &= If(FiltroFMP = "", "", Environment.NewLine) & _
                            Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1534", "F0061")) & _
                            " " & CodObjecto.Text
            End If
        End If

        ' Verificar descrição do Objecto
        If DscObjecto.Enabled = True Then
            If DscObjecto.Text <> String.Empty Then
                ' The print version of the text feeds CondicaoImp and the search version feeds the
                ' SQL LIKE in Condicao.
                Valor1 = Funções.ValidarTextoImpressão(DscObjecto.Text)
                Valor2 = Funções.ValidarTextoPesquisa(DscObjecto.Text)
                ' The boolean literal depends on the engine: True for JET and 1 for SQL. For any
                ' other MotorBD, Condicao gets no description criterion while CondicaoImp still
                ' does. This criterion also restricts results to active objects.
                If Propriedades.MotorBD = "JET" Then
                    Condicao &= "AND (Objectos.FlgActivo = True AND Objectos.DscObjeto LIKE '" & Funções.FixString(Valor2) & "') "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao &= "AND (Objectos.FlgActivo = 1 AND Objectos.DscObjeto LIKE '" & Funções.FixString(Valor2) & "') "
                End If
                CondicaoImp &= "AND ({Objectos.FlgActivo} = True AND {Objectos.DscObjeto} LIKE '" & Funções.FixString(Valor1) & "') "
                FiltroFMP &= If(FiltroFMP = "", "", Environment.NewLine) & _
                            Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1531", "F0597")) & _
                                " " & DscObjecto.Text
            End If
        End If

        ' Verificar Tipo Trabalho
        If CodTipoTrabalho.Tag = String.Empty And CodTipoTrabalho.Text <> String.Empty Then
            CodTipoTrabalho.Tag = CodTipoTrabalho.Text
        ElseIf CodTipoTrabalho.Text = String.Empty Then
            CodTipoTrabalho.Tag = CodTipoTrabalho.Text
        End If
        If CodTipoTrabalho.Tag <> String.Empty Then
            Condicao &= "AND Fichas.CodTipTrb = '" & Funções.FixString(CodTipoTrabalho.Tag) & "' "
            CondicaoImp &= "AND {Fichas.CodTipTrb} = '" & Funções.FixString(CodTipoTrabalho.Tag) & "' "
            FiltroFMP &= If(FiltroFMP = "", "", Environment.NewLine) & _
                        Funções.LoadString("F0640") & " " & CodTipoTrabalho.Text
        End If

        ' Verificar Plano Manutenção
        If CodFMP.Text <> String.Empty Then
            Valor1 = Funções.ValidarTextoImpressão(CodFMP.Text)
            Valor2 = Funções.ValidarTextoPesquisa(CodFMP.Text)
            Condicao &= "AND Fichas.CodFicha_ LIKE '" & Funções.FixString(Valor2) & "' "
            CondicaoImp &= "AND {Fichas.CodFicha_} LIKE '" & Funções.FixString(Valor1) & "' "
            FiltroFMP &= If(FiltroFMP = "", "", Environment.NewLine) & _
                        Funções.LoadString("F0641") & " " & CodFMP.Text
        End If

        ' Verificar Descrição Plano Manutenção
        If DscFMP.Text <> String.Empty Then
            Valor1 = Funções.ValidarTextoImpressão(DscFMP.Text)
            Valor2 = Funções.ValidarTextoPesquisa(DscFMP.Text)
            Condicao &= "AND Fichas.DscFicha_ LIKE '" & Funções.FixString(Valor2) & "' "
            CondicaoImp &= "AND {Fichas.DscFicha_} LIKE '" & Funções.FixString(Valor1) & "' "
            FiltroFMP &= If(FiltroFMP = "", "", Environment.NewLine) & _
                        Funções.LoadString("F0642") & " " & DscFMP.Text
        End If

        ' Verificar se a FMP está associada a Objectos sem Ordens de Trabalho
        If CBSemOT.Checked = True Then
            ' Matches rows whose CodOrdClb is null or empty. The SQL form and the formula form
            ' each write the null test in their own syntax.
            Condicao &= "AND (Calibra.CodOrdClb IS NULL OR Calibra.CodOrdClb = '') "
            CondicaoImp &= "AND (IsNull({Calibra.CodOrdClb}) OR {Calibra.CodOrdClb} = '') "
            FiltroFMP &= If(FiltroFMP = "", "", Environment.NewLine) & _
                        Funções.LoadString("F4061")
        End If

        ' Verificar se a FMP Inactiva
        If CBInactivo.Checked = True Then
            If Propriedades.MotorBD = "JET" Then Condicao &= "AND Fichas.FlgActivo = False "
            If Propriedades.MotorBD = "SQL" Then Condicao &= "AND Fichas.FlgActivo = 0 "
            CondicaoImp &= "AND {Fichas.FlgActivo} = False "
            FiltroFMP &= If(FiltroFMP = "", "", Environment.NewLine) & _
                        Funções.LoadString("F4482")
        Else
            If Propriedades.MotorBD = "JET" Then Condicao &= "AND Fichas.FlgActivo = True "
            If Propriedades.MotorBD = "SQL" Then Condicao &= "AND Fichas.FlgActivo = 1 "
            CondicaoImp &= "AND {Fichas.FlgActivo} = True "
        End If

        ' When no criterion added summary text, a default text is used, even though Condicao still
        ' carries the active flag filter.
        If FiltroFMP = "" Then FiltroFMP = Funções.LoadString("F0643")

        ' Fechar Janela Filtro
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Opens the shared object selector in single-selection mode and takes the first selected
    ''' item's text as the new code before resolving it.
    ''' </summary>
    Sub SeleccionarObjecto()
        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                CodObjecto.Tag = CType(.LVParam, ListView).SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With
    End Sub

    Sub SeleccionarTipoTrabalho()
        With Principal.SelTiposTrabalhos
            .Parametrização = False
            .TipoManut = False
            .MultiTiposTrabalhos = False
            ' Passes the current code as Nível1 so the selector can start from it.
            If CodTipoTrabalho.Tag <> "" Then .Nível1 = CodTipoTrabalho.Tag
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The work type code comes from the selected tree node's Tag, not from its text.
                CodTipoTrabalho.Tag = CType(.TVParam, TreeView).SelectedNode.Tag
                CarregarTipoTrabalho()
            End If
        End With
    End Sub
End Class
