' Builds the search filter for purchase requests and their lines, and returns it through
' Principal.PedCompra as three parallel results: a database condition, a report-formula condition
' and a readable summary. Each coded box keeps the resolved code in Tag and the uppercased lookup
' text in Text. LostFocus, F4, the picker buttons and the Carregar methods keep those two in step.
' Me.Tag picks one of three modes, and Load sets the captions, the visible state boxes for that
' mode and the article-code dot positions. ProcurarRegistos checks the dates, clears and rebuilds
' every result, then sets DialogResult to OK.
Imports ObsaRen
Imports WindowsControl

''' <summary>
''' The dialog result is the only signal this form gives back: OK is set only at the end of a
''' successful ProcurarRegistos, and Cancel only by Escape. Cancel leaves every PedCompra result as
''' it was before the form opened, because no other method here writes to Principal.PedCompra.
''' </summary>
Public Class ConjuntoPedidosCmp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The three helper objects each carry a Produto value copied from Principal.Produto. The copy
    ''' is made in the constructor, again at Load and again in LimparFiltro, and the three are
    ''' always assigned together, so they never hold different products.
    ''' </summary>
    Private Funções As New Functions
    Private Parametros As New Parametros
    Private Propriedades As New Properties
    ''' <summary>
    ''' These stay 0 when PontosAutoCodArtigo is off. CodArtigo_KeyUp checks that property again
    ''' before using them.
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    ''' <summary>
    ''' Replaced at Load by the object returned from Propriedades.MateriaisParam. Only its
    ''' NroCodClasse, NroCodFamilia and NroCodSubFamilia values are read, and only when automatic
    ''' dots are on.
    ''' </summary>
    Private MateriaisParam As New MateriaisParam
    Private RegArmazem As New Parametros.Armazem
    ''' <summary>
    ''' Each Reg field is the record passed to one lookup. A Carregar method writes the key from the
    ''' box Tag into it, calls the lookup, then reads the code and text back. The record is reused
    ''' across calls and is never reset, so it keeps whatever the last lookup left in it.
    ''' </summary>
    Private RegArtigo As Functions.Artigo
    Private RegCentroCusto As New Parametros.CentroCusto
    Private RegCliente As Functions.Cliente
    Private RegEspecialidade As Functions.Especialidade
    Private RegFuncionario As New Parametros.Funcionario
    Private RegObjecto As Functions.Objecto
    Private RegOT As Functions.OT1
    Private RegRubrica As New Parametros.Rubrica

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

    End Sub

    ''' <summary>
    ''' KeyPreview is on, so Escape cancels from any control.
    ''' </summary>
    Private Sub ConjuntoPedidosCmp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Only Escape is handled here. Every other key still reaches the focused control's own
        ' KeyDown handler, which is where Enter starts a search and F4 opens a picker.
        If e.KeyCode = Keys.Escape Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Produto is set again at load, so the helpers use Principal.Produto as it is when the form is
    ''' shown, not when it was constructed.
    ''' </summary>
    Private Sub ConjuntoPedidosCmp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' Read after the Produto assignments above, and before the dot positions are computed from
        ' it at the end of this method.
        MateriaisParam = Propriedades.MateriaisParam
        With Funções
            ' The form icon is built at run time from the Filtro bitmap resource through the
            ' ObsaRen.Win32 helper, not taken from an icon resource.
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            ' Every caption comes from LoadString with a resource key. Field labels get a trailing
            ' colon added here, while buttons, checkboxes and group boxes are used as returned.
            Me.Text = .LoadString("F3327")
            Me.Limpar.Text = .LoadString("F0002")
            Me.Procurar.Text = .LoadString("F0003")
            Me.LBNroPedido.Text = .LoadString("F3281") & ":"
            Me.LBTituloPedido.Text = .LoadString("F3317") & ":"
            Me.LBDataInicio.Text = .LoadString("F0023") & ":"
            Me.LBDataFim.Text = .LoadString("F0024") & ":"
            Me.GBRequisitante.Text = .LoadString("F2006")
            Me.Especialidade.Text = .LoadString("F0273")
            Me.Funcionario.Text = .LoadString("F0122")
            ' Me.Tag selects the mode: "Pedidos" filters by request state, "Artigos" by item line
            ' status, "Outros" by other line status. Any other value leaves the group title and
            ' box layout as the designer set them, and no state test is added in ProcurarRegistos.
            If Me.Tag = "Pedidos" Then
                Me.GBEstado.Text = .LoadString("F1686")
            ElseIf Me.Tag = "Artigos" Then
                Me.GBEstado.Text = .LoadString("F3933")
            ElseIf Me.Tag = "Outros" Then
                Me.GBEstado.Text = .LoadString("F3938")
            End If
            ' All state captions are set in every mode, even for boxes hidden further down. The
            ' item and other-line groups reuse the same keys as the request group: F1671 for all
            ' three Atendimento boxes, F3202 for both Por Receber boxes and F3204 for both Total
            ' boxes.
            Me.CBPendente.Text = .LoadString("F1668")
            Me.CBAprovado.Text = .LoadString("F1669")
            Me.CBRejeitado.Text = .LoadString("F1670")
            Me.CBAtendimento.Text = .LoadString("F1671")
            Me.CBAtendido.Text = .LoadString("F1672")
            Me.CBConcluido.Text = .LoadString("F1673")
            Me.CBArtPorReceber.Text = .LoadString("F3202")
            Me.CBArtAtendimento.Text = .LoadString("F1671")
            Me.CBArtParcial.Text = .LoadString("F3203")
            Me.CBArtTotal.Text = .LoadString("F3204")
            Me.CBOutroPorReceber.Text = .LoadString("F3202")
            Me.CBOutroAtendimento.Text = .LoadString("F1671")
            Me.CBOutroTotal.Text = .LoadString("F3204")
            Me.Artigo.Text = .LoadString("F0045")
            Me.Armazem.Text = .LoadString("F1943")
            Me.LBOutro.Text = .LoadString("F0674") & ":"
            Me.GBDestino.Text = .LoadString("F1704")
            Me.OT.Text = .LoadString("F0050")
            ' Only the AWW and AWWE products get the F0617 caption. Every other product value,
            ' including any not named anywhere in this form, gets F0051.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Me.Objecto.Text = .LoadString("F0617")
            Else
                Me.Objecto.Text = .LoadString("F0051")
            End If
            Me.CenCusto.Text = .LoadString("F0052")
            Me.Cliente.Text = .LoadString("F0053")
            Me.Rubrica.Text = .LoadString("F0054")
        End With
        ' In the designer the line-status boxes sit 10 pixels apart and overlap. Each mode hides
        ' the other groups and moves its own boxes onto the 25-pixel rows used by the
        ' request-state boxes.
        If Me.Tag = "Pedidos" Then
            ' In request mode the six state boxes keep the positions the designer gave them. Boxes
            ' are moved only in the two line-status modes.
            CBPendente.Visible = True
            CBAprovado.Visible = True
            CBRejeitado.Visible = True
            CBAtendimento.Visible = True
            CBAtendido.Visible = True
            CBConcluido.Visible = True
            CBArtPorReceber.Visible = False
            CBArtAtendimento.Visible = False
            CBArtParcial.Visible = False
            CBArtTotal.Visible = False
            CBOutroPorReceber.Visible = False
            CBOutroAtendimento.Visible = False
            CBOutroTotal.Visible = False
        ElseIf Me.Tag = "Artigos" Then
            CBPendente.Visible = False
            CBAprovado.Visible = False
            CBRejeitado.Visible = False
            CBAtendimento.Visible = False
            CBAtendido.Visible = False
            CBConcluido.Visible = False
            CBArtPorReceber.Visible = True
            ' Item mode lays out its four boxes in two columns, at x 24 and x 174, on rows y 32
            ' and y 57. That is the same 25-pixel row step the request boxes use.
            CBArtPorReceber.Location = New Point(24, 32)
            CBArtAtendimento.Visible = True
            CBArtAtendimento.Location = New Point(24, 57)
            CBArtParcial.Visible = True
            CBArtParcial.Location = New Point(174, 32)
            CBArtTotal.Visible = True
            CBArtTotal.Location = New Point(174, 57)
            CBOutroPorReceber.Visible = False
            CBOutroAtendimento.Visible = False
            CBOutroTotal.Visible = False
        ElseIf Me.Tag = "Outros" Then
            CBPendente.Visible = False
            CBAprovado.Visible = False
            CBRejeitado.Visible = False
            CBAtendimento.Visible = False
            CBAtendido.Visible = False
            CBConcluido.Visible = False
            CBArtPorReceber.Visible = False
            CBArtAtendimento.Visible = False
            CBArtParcial.Visible = False
            CBArtTotal.Visible = False
            CBOutroPorReceber.Visible = True
            ' Other-line mode stacks its three boxes in one column at x 24, on rows y 32, 57 and
            ' 82.
            CBOutroPorReceber.Location = New Point(24, 32)
            CBOutroAtendimento.Visible = True
            CBOutroAtendimento.Location = New Point(24, 57)
            CBOutroTotal.Visible = True
            CBOutroTotal.Location = New Point(24, 82)
        End If
        ' NClasse, NFamilia and NSubFamilia are the caret positions where a dot is inserted
        ' automatically. Each later position adds 1 for the dot already inserted before it. With
        ' NroCodClasse 2, NroCodFamilia 3 and NroCodSubFamilia 2, the positions are 2, 6 and 9:
        ' "AB" becomes "AB.", "AB.CDE" becomes "AB.CDE.", and "AB.CDE.FG" becomes "AB.CDE.FG.".
        If Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = 1 + NClasse + MateriaisParam.NroCodFamilia
            NSubFamilia = 1 + NFamilia + MateriaisParam.NroCodSubFamilia
        End If
        ' Matches the enabled state to the checkboxes at load, because CheckedChanged only fires
        ' on later changes.
        CenCusto.Enabled = CBCentroCusto.Checked
        CodCenCusto.Enabled = CBCentroCusto.Checked
        Cliente.Enabled = CBCliente.Checked
        CodCliente.Enabled = CBCliente.Checked
    End Sub

    ''' <summary>
    ''' After the picker closes, focus returns to the code box. Leaving the box later runs its
    ''' LostFocus, which reloads the record from the Tag the picker set. Every picker button below
    ''' uses the same order: picker first, then Focus.
    ''' </summary>
    Private Sub Armazem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Armazem.Click
        SeleccionarArmazem()
        CodArmazem.Focus()
    End Sub

    Private Sub Artigo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Artigo.Click
        SeleccionarArtigo()
        CodArtigo.Focus()
    End Sub

    ''' <summary>
    ''' Enter on any filter checkbox runs the search directly.
    ''' </summary>
    Private Sub CBAprovado_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CBPendente.KeyDown, CBRejeitado.KeyDown, CBAtendimento.KeyDown, _
                                                                                                                 CBAtendido.KeyDown, CBConcluido.KeyDown, CBAprovado.KeyDown, CBArtTotal.KeyDown, CBArtParcial.KeyDown, CBArtAtendimento.KeyDown, _
                                                                                                                 CBArtPorReceber.KeyDown, CBCliente.KeyDown, CBCentroCusto.KeyDown, CBOutroTotal.KeyDown, CBOutroPorReceber.KeyDown, CBOutroAtendimento.KeyDown
        ' The search reads the Checked values at the moment Enter is pressed, so a box toggled
        ' just before Enter is already counted.
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub CBCentroCusto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBCentroCusto.CheckedChanged
        ' Unchecking disables the box and its button but keeps the code and text. ProcurarRegistos
        ' reads the cost centre code only inside its CBCentroCusto.Checked branch, so a kept code
        ' has no effect while the box is unchecked.
        CenCusto.Enabled = CBCentroCusto.Checked
        CodCenCusto.Enabled = CBCentroCusto.Checked
    End Sub

    Private Sub CBCliente_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBCliente.CheckedChanged
        ' Same behaviour for the client: the code and text stay in place, but the search uses them
        ' only while CBCliente is checked.
        Cliente.Enabled = CBCliente.Checked
        CodCliente.Enabled = CBCliente.Checked
    End Sub

    Private Sub CenCusto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CenCusto.Click
        SeleccionarCentroCusto()
        CodCenCusto.Focus()
    End Sub

    Private Sub Cliente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cliente.Click
        SeleccionarCliente()
        CodCliente.Focus()
    End Sub

    Private Sub CodArmazem_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArmazem.GotFocus, _
                                                                                                 CodArtigo.GotFocus, _
                                                                                                 CodCenCusto.GotFocus, _
                                                                                                 CodCliente.GotFocus, _
                                                                                                 CodObjecto.GotFocus, _
                                                                                                 CodOT.GotFocus, _
                                                                                                 CodEspecialidade.GotFocus, _
                                                                                                 CodFuncionario.GotFocus, _
                                                                                                 CodRubrica.GotFocus
        ' Selecting all the text on entry lets a new code replace the old one in a single
        ' keystroke.
        CType(sender, System.Windows.Forms.TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Enter searches without leaving the box, so LostFocus has not run yet. That is why
    ''' ProcurarRegistos resolves each coded box again before it reads Tag. F4 opens the same picker
    ''' as the button but, unlike the button handler, does not call Focus afterwards.
    ''' </summary>
    Private Sub CodArmazem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArmazem.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarArmazem()
        End If
    End Sub

    ''' <summary>
    ''' Picks the key for the lookup. Empty text clears the code. Text that still starts with the
    ''' current code keeps that code. Any other text becomes the key. The same pattern is repeated
    ''' for every coded box below.
    ''' </summary>
    Private Sub CodArmazem_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArmazem.LostFocus
        ' Example: after a lookup Tag is "01" and Text shows "01 SOMETHING", so leaving the box
        ' keeps "01". If the user replaces the text with "02", TextChanged has already cleared
        ' Tag, and the last branch takes "02" as the new key.
        If CodArmazem.Text = "" Then
            CodArmazem.Tag = ""
        ElseIf CodArmazem.Tag <> "" Then
            If Not CodArmazem.Text.StartsWith(CodArmazem.Tag) Then
                CodArmazem.Tag = CodArmazem.Text
            End If
        Else
            CodArmazem.Tag = CodArmazem.Text
        End If
        ' The lookup runs on every LostFocus, even with an empty key. Whatever code and text the
        ' lookup leaves in the record become the new Tag and Text.
        CarregarArmazem()
    End Sub

    Private Sub CodArmazem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArmazem.TextChanged, _
                                                                                                   CodArtigo.TextChanged, _
                                                                                                   CodCenCusto.TextChanged, _
                                                                                                   CodCliente.TextChanged, _
                                                                                                   CodObjecto.TextChanged, _
                                                                                                   CodOT.TextChanged, _
                                                                                                   CodEspecialidade.TextChanged, _
                                                                                                   CodFuncionario.TextChanged, _
                                                                                                   CodRubrica.TextChanged
        ' One handler serves all nine coded boxes. The cast assumes that every box wired to it is
        ' a TextBox.
        Dim AutoBox As System.Windows.Forms.TextBox = CType(sender, System.Windows.Forms.TextBox)

        ' Clears the resolved code once the text no longer starts with it. The next LostFocus or
        ' search then looks up the typed text instead of the old code. Text that still starts with
        ' the code, such as a displayed description that begins with it, keeps the code.
        If AutoBox.Tag IsNot Nothing Then
            If Not AutoBox.Text.StartsWith(AutoBox.Tag) Then
                ' Example: Tag "12" and the user types a third character to get "123". The text
                ' still starts with "12", so the code survives. Deleting back to "1" clears it,
                ' and the next lookup uses "1".
                AutoBox.Tag = ""
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same Enter and F4 handling as the other coded boxes. Enter searches with the current text,
    ''' and F4 opens the article picker.
    ''' </summary>
    Private Sub CodArtigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarArtigo()
        End If
    End Sub

    Private Sub CodArtigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodArtigo.KeyPress
        ' Typing a dot extends a dotted code. The longer text would still start with the old code,
        ' so the StartsWith test would keep the parent code; clearing Tag forces a lookup of the
        ' typed text.
        If e.KeyChar = "." Then CodArtigo.Tag = ""
    End Sub

    Private Sub CodArtigo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyUp
        ' When the property is off the three positions stay 0. Without this check an emptied box
        ' would get a dot on the next key release, because a caret at 0 equals a text length of 0.
        If Propriedades.PontosAutoCodArtigo Then
            ' Backspace and the arrow keys are skipped, so deleting an auto-inserted dot does not
            ' put it straight back.
            If Not e.KeyCode = Keys.Back And Not e.KeyCode = Keys.Left And Not e.KeyCode = Keys.Right Then
                ' A dot is added only when the caret is at the end of the text, so editing inside
                ' the code never inserts one. Appending through Text does not raise KeyPress, so
                ' Tag is not cleared by this dot.
                If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    ' Using the positions 2, 6 and 9 from the load example: typing "A" and then
                    ' "B" leaves the caret at 2, at the end of "AB", so this branch appends the
                    ' first dot.
                    CodArtigo.Text &= "."
                    ' Assigning Text moves the caret back to the start of the box, so it is put at
                    ' the end again. Without this, the next character would be typed before the
                    ' code.
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                ElseIf CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text &= "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                ElseIf CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                    CodArtigo.Text &= "."
                    CodArtigo.SelectionStart = CodArtigo.Text.Length
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A dot typed by the user has already cleared Tag through KeyPress. This handler therefore
    ''' reaches the last branch and takes the whole dotted text as a fresh key.
    ''' </summary>
    Private Sub CodArtigo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.LostFocus
        If CodArtigo.Text = "" Then
            CodArtigo.Tag = ""
        ElseIf CodArtigo.Tag <> "" Then
            If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then
                CodArtigo.Tag = CodArtigo.Text
            End If
        Else
            CodArtigo.Tag = CodArtigo.Text
        End If
        CarregarArtigo()
    End Sub

    Private Sub CodCenCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCentroCusto()
        End If
    End Sub

    ''' <summary>
    ''' Same dot rule as the item code: a child cost centre code still starts with its parent's
    ''' code.
    ''' </summary>
    Private Sub CodCenCusto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress
        If e.KeyChar = "." Then CodCenCusto.Tag = ""
    End Sub

    ''' <summary>
    ''' The key chosen here goes to CarregarCentroCusto, which picks the lookup scope from the login
    ''' entity rather than from this box.
    ''' </summary>
    Private Sub CodCenCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.LostFocus
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        ElseIf CodCenCusto.Tag <> "" Then
            If Not CodCenCusto.Text.StartsWith(CodCenCusto.Tag) Then
                CodCenCusto.Tag = CodCenCusto.Text
            End If
        Else
            CodCenCusto.Tag = CodCenCusto.Text
        End If
        CarregarCentroCusto()
    End Sub

    Private Sub CodCliente_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCliente.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarCliente()
        End If
    End Sub

    ''' <summary>
    ''' The chosen key goes to CarregarCliente, which also branches on the login entity code.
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
    End Sub

    Private Sub CodEspecialidade_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodEspecialidade.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarEspecialidade()
        End If
    End Sub

    ''' <summary>
    ''' Same dot rule for the dotted especialidade code.
    ''' </summary>
    Private Sub CodEspecialidade_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodEspecialidade.KeyPress
        If e.KeyChar = "." Then CodEspecialidade.Tag = ""
    End Sub

    Private Sub CodEspecialidade_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodEspecialidade.LostFocus
        If CodEspecialidade.Text = "" Then
            CodEspecialidade.Tag = ""
        ElseIf CodEspecialidade.Tag <> "" Then
            If Not CodEspecialidade.Text.StartsWith(CodEspecialidade.Tag) Then
                CodEspecialidade.Tag = CodEspecialidade.Text
            End If
        Else
            CodEspecialidade.Tag = CodEspecialidade.Text
        End If
        CarregarEspecialidade()
    End Sub

    Private Sub CodFuncionario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFuncionario.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFuncionario()
        End If
    End Sub

    ''' <summary>
    ''' When the resolved employee code is not empty, CarregarFuncionario, reached from here, also
    ''' reloads the especialidade box and disables it.
    ''' </summary>
    Private Sub CodFuncionario_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFuncionario.LostFocus
        If CodFuncionario.Text = "" Then
            CodFuncionario.Tag = ""
        ElseIf CodFuncionario.Tag <> "" Then
            If Not CodFuncionario.Text.StartsWith(CodFuncionario.Tag) Then
                CodFuncionario.Tag = CodFuncionario.Text
            End If
        Else
            CodFuncionario.Tag = CodFuncionario.Text
        End If
        CarregarFuncionario()
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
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
    End Sub

    Private Sub CodOT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodOT.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarOT()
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
    End Sub

    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarRubrica()
        End If
    End Sub

    ''' <summary>
    ''' Same dot rule for the dotted rubrica code.
    ''' </summary>
    Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then CodRubrica.Tag = ""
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
    End Sub

    ''' <summary>
    ''' Enter in either date box starts a search. ProcurarRegistos checks both dates before anything
    ''' else and returns focus to the date it rejects.
    ''' </summary>
    Private Sub DataFim_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DataFim.KeyDown, DataInicio.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub Especialidade_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Especialidade.Click
        SeleccionarEspecialidade()
        CodEspecialidade.Focus()
    End Sub

    Private Sub Funcionario_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Funcionario.Click
        SeleccionarFuncionario()
        CodFuncionario.Focus()
    End Sub

    ''' <summary>
    ''' Only the controls are reset. The PedCompra results stay as they were until the next
    ''' successful search.
    ''' </summary>
    Private Sub Limpar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Limpar.Click
        LimparFiltro()
    End Sub

    ''' <summary>
    ''' These free-text boxes have no lookup and no Tag. The search uses their Text directly.
    ''' </summary>
    Private Sub NroPedido_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NroPedido.GotFocus, _
                                                                                                TituloPedido.GotFocus, _
                                                                                                Outro.GotFocus
        CType(sender, System.Windows.Forms.TextBox).SelectAll()
    End Sub

    Private Sub NroPedido_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NroPedido.KeyDown, TituloPedido.KeyDown, _
                                                                                                                Outro.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub Objecto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

    Private Sub OT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OT.Click
        SeleccionarOT()
        CodOT.Focus()
    End Sub

    Private Sub Procurar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    Private Sub Rubrica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

    ''' <summary>
    ''' Tag is written before Text because setting Text raises TextChanged. That handler keeps the
    ''' Tag only if the new text starts with it, so reversing the two lines would let the handler
    ''' clear the code just loaded.
    ''' </summary>
    Public Sub CarregarArmazem()
        With RegArmazem
            .CodArmazem = CodArmazem.Tag
            ' Unlike the centre and client lookups, this one always passes the user, with no
            ' branch on the login entity.
            Parametros.CarregarArmazem(RegArmazem, Principal.Utilizador, True)
            CodArmazem.Tag = .CodArmazem
            CodArmazem.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' The key is read from Tag, so a caller must put the wanted code in CodArtigo.Tag first.
    ''' LostFocus, the picker and ProcurarRegistos all do this before calling.
    ''' </summary>
    Public Sub CarregarArtigo()
        With RegArtigo
            .CodArtigo = CodArtigo.Tag
            ' Only the user is passed, with no login-entity branch, unlike the centre, client,
            ' employee, objecto and OT lookups.
            Funções.CarregarArtigo(RegArtigo, Principal.Utilizador)
            ' Inactive items are shown in grey.
            CodArtigo.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' The key comes from CodCenCusto.Tag, which LostFocus, the picker, LimparFiltro and
    ''' ProcurarRegistos set before calling. ProcurarRegistos can also put the login code there
    ''' directly.
    ''' </summary>
    Public Sub CarregarCentroCusto()
        With RegCentroCusto
            .CodCenCusto = CodCenCusto.Tag
            ' With a login entity code set, the lookup is scoped to that entity instead of to the
            ' user. Centre and client lookups pass the code alone.
            If Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
            End If
            CodCenCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' The client box colour is never changed here, unlike the item, centre, employee and objecto
    ''' boxes.
    ''' </summary>
    Public Sub CarregarCliente()
        With RegCliente
            .CodCliente = CodCliente.Tag
            If Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarCliente(RegCliente, Principal.Utilizador)
            End If
            CodCliente.Tag = .CodCliente
            CodCliente.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Called for the especialidade box itself and also from CarregarFuncionario, which writes the
    ''' employee's especialidade code into the Tag first.
    ''' </summary>
    Public Sub CarregarEspecialidade()
        With RegEspecialidade
            .CodEspecialidade = CodEspecialidade.Tag
            Funções.CarregarEspecialidade(RegEspecialidade)
            CodEspecialidade.Tag = .CodEspecialidade
            CodEspecialidade.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarFuncionario()
        With RegFuncionario
            .CodFuncionario = CodFuncionario.Tag
            ' Employee, asset and OT lookups pass "I" for a cost-centre login and "E" for a client
            ' login. These are the same letters the search uses for FlgTipEnt.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "E", Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarFuncionario(RegFuncionario, Principal.Utilizador)
            End If
            CodFuncionario.Tag = .CodFuncionario
            CodFuncionario.Text = .Texto.ToUpper
            ' Inactive employees are greyed only for the AWW, IWW and MWW products. Every other
            ' product shows them in the normal colour.
            If .Inactivo Then
                If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
                    CodFuncionario.ForeColor = Color.Gray
                Else
                    ' This method resets the colour to ControlText, where the other lookups use
                    ' WindowText.
                    CodFuncionario.ForeColor = SystemColors.ControlText
                End If
            Else
                CodFuncionario.ForeColor = SystemColors.ControlText
            End If
            ' A resolved employee brings in its own especialidade and locks those controls, so the
            ' two filters cannot disagree. Clearing the employee unlocks them but leaves the
            ' especialidade value in place.
            If .CodFuncionario <> "" Then
                CodEspecialidade.Tag = .CodEspecialidade
                ' The especialidade lookup runs after the employee text is written, so both boxes
                ' show loaded values before the especialidade controls are disabled.
                CarregarEspecialidade()
                Especialidade.Enabled = False
                CodEspecialidade.Enabled = False
            Else
                Especialidade.Enabled = True
                CodEspecialidade.Enabled = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Branches on the login entity the same way as the employee lookup, passing "I" or "E" with
    ''' the login code, or the user otherwise.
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
            ' This record exposes Activo rather than Inactivo, so the colour test is inverted
            ' compared with the other lookups.
            If .Activo Then
                CodObjecto.ForeColor = SystemColors.WindowText
            Else
                CodObjecto.ForeColor = Color.Gray
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only the code and text are written back. The box colour is not touched.
    ''' </summary>
    Public Sub CarregarOT()
        With RegOT
            .CodOT = CodOT.Tag
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarOT(RegOT, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarOT(RegOT, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarOT(RegOT, Principal.Utilizador)
            End If
            CodOT.Tag = .CodOT
            CodOT.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' The rubrica lookup gets only the record, with no user or login scope.
    ''' </summary>
    Public Sub CarregarRubrica()
        With RegRubrica
            .CodRubrica = CodRubrica.Tag
            Parametros.CarregarRubrica(RegRubrica)
            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Produto is set again so the helper objects follow Principal.Produto at the time the filter
    ''' is cleared.
    ''' </summary>
    Public Sub LimparFiltro()
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' An empty DateValue means no date bound. ProcurarRegistos skips a date whose value is
        ' empty.
        NroPedido.Text = ""
        TituloPedido.Text = ""
        DataInicio.DateValue = ""
        DataFim.DateValue = ""
        ' Clearing the employee here does not go through CarregarFuncionario, so the especialidade
        ' controls are enabled again explicitly in the next lines.
        CodFuncionario.Tag = ""
        CodFuncionario.Text = ""
        Especialidade.Enabled = True
        CodEspecialidade.Enabled = True
        CodEspecialidade.Tag = ""
        CodEspecialidade.Text = ""
        ' Each coded box is cleared Tag first, then Text. With Tag already empty, TextChanged has
        ' nothing left to clear.
        CodArtigo.Tag = ""
        CodArtigo.Text = ""
        ' The colour is reset because an earlier lookup may have greyed an inactive item.
        CodArtigo.ForeColor = SystemColors.WindowText
        CodArmazem.Tag = ""
        CodArmazem.Text = ""
        Outro.Text = ""
        ' These are the default state selections. Each Tag mode only uses its own group of boxes.
        CBPendente.Checked = True
        CBAprovado.Checked = True
        CBRejeitado.Checked = False
        CBAtendimento.Checked = True
        CBAtendido.Checked = False
        CBConcluido.Checked = False
        CBArtPorReceber.Checked = True
        CBArtAtendimento.Checked = True
        CBArtParcial.Checked = True
        CBArtTotal.Checked = False
        CBOutroPorReceber.Checked = True
        CBOutroAtendimento.Checked = True
        CBOutroTotal.Checked = False
        CodOT.Tag = ""
        CodOT.Text = ""
        CodObjecto.Tag = ""
        CodObjecto.Text = ""
        CodObjecto.ForeColor = SystemColors.WindowText
        ' A user logged in under a cost centre starts with that centre preselected and the filter
        ' box checked. A client login does the same for the client below.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            ' Setting Checked raises CheckedChanged only when the value actually changes. If the
            ' box was already checked, no event fires and the centre controls keep their current
            ' enabled state.
            CBCentroCusto.Checked = True
            ' The login code goes into Tag, and the lookup fills in the text and colour, in the
            ' same order as a code chosen in the picker.
            CodCenCusto.Tag = Principal.LoginEntidade.CodeText
            CarregarCentroCusto()
        Else
            CBCentroCusto.Checked = False
            ' The colour is reset because an earlier lookup may have greyed an inactive centre.
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = ""
            CodCenCusto.Text = ""
        End If
        If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            CBCliente.Checked = True
            CodCliente.Tag = Principal.LoginEntidade.CodeText
            CarregarCliente()
        Else
            ' The client colour needs no reset, because the client lookup never changes it.
            CBCliente.Checked = False
            CodCliente.Tag = ""
            CodCliente.Text = ""
        End If
        CodRubrica.Tag = ""
        CodRubrica.Text = ""
    End Sub

    Public Sub ProcurarRegistos()
        ' Texto holds the report-side form of the current text input and Texto2 the database-side
        ' form. Both are reused for the request number and then for the title.
        Dim Texto As String = String.Empty
        Dim Texto2 As String = String.Empty

        ' The checks run in a fixed order: start format, end format, then range. Only the first
        ' failure is reported, and the method exits before any PedCompra result is touched.
        If DataInicio.DateValue <> "" And Not IsDate(DataInicio.DateValue) Then
            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataInicio.Focus()
            Exit Sub
        ElseIf DataFim.DateValue <> "" And Not IsDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub
        ElseIf Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso Not String.IsNullOrEmpty(DataFim.DateValue) AndAlso CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub
        Else
            ' All seven outputs are cleared first so nothing from an earlier search carries over.
            ' This happens only after validation, so a rejected search leaves the previous filter
            ' as it was.
            Principal.PedCompra.CondPedidos = ""
            Principal.PedCompra.CondPedidosArtigos = ""
            Principal.PedCompra.CondPedidosOutros = ""
            Principal.PedCompra.CondImpPedidos = ""
            Principal.PedCompra.CondImpPedidosArtigos = ""
            Principal.PedCompra.CondImpPedidosOutros = ""
            Principal.PedCompra.FiltroPedidos = ""
            ' An empty request number adds nothing. The first filter that does add a test opens
            ' CondPedidos with WHERE.
            If NroPedido.Text <> "" Then
                ' The database condition uses the ValidarTextoPesquisa text and the report
                ' condition uses the ValidarTextoImpressão text, because the SQL and report
                ' filters are built from different variants of the same input.
                Texto = Funções.ValidarTextoImpressão(NroPedido.Text)
                Texto2 = Funções.ValidarTextoPesquisa(NroPedido.Text)
                If IsNumeric(NroPedido.Text) Then
                    ' A numeric entry is matched exactly after zero-padding to 7 digits, so "42"
                    ' becomes "0000042". MaxLength 7 keeps the value within Integer range. Any
                    ' other entry is used as a LIKE pattern.
                    Principal.PedCompra.CondPedidos = "WHERE (ReqCompra.NroReqCmp = '" & CInt(NroPedido.Text).ToString("0000000") & "') "
                    ' The report condition uses the braced {Table.Field} formula syntax. It always
                    ' starts with AND and never with WHERE.
                    Principal.PedCompra.CondImpPedidos = "AND ({ReqCompra.NroReqCmp} = '" & CInt(NroPedido.Text).ToString("0000000") & "') "
                Else
                    Principal.PedCompra.CondPedidos = "WHERE (ReqCompra.NroReqCmp LIKE '" & Funções.FixString(Texto2) & "') "
                    Principal.PedCompra.CondImpPedidos = "AND ({ReqCompra.NroReqCmp} LIKE '" & Funções.FixString(Texto) & "') "
                End If
                ' This line starts the summary. Every later filter checks whether the summary is
                ' still empty and, if it is not, starts a new line first.
                Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3328") & " " & NroPedido.Text
            End If
            If TituloPedido.Text <> "" Then
                Texto = Funções.ValidarTextoImpressão(TituloPedido.Text)
                Texto2 = Funções.ValidarTextoPesquisa(TituloPedido.Text)
                ' From here up to the state block, each request-level filter checks whether
                ' CondPedidos is still empty to choose between WHERE and AND. The report condition
                ' needs no such check, because it always starts with AND.
                If Principal.PedCompra.CondPedidos = "" Then
                    Principal.PedCompra.CondPedidos = "WHERE (ReqCompra.DscPedTrb LIKE '" & Funções.FixString(Texto2) & "') "
                Else
                    Principal.PedCompra.CondPedidos = Principal.PedCompra.CondPedidos & "AND (ReqCompra.DscPedTrb LIKE '" & Funções.FixString(Texto2) & "') "
                End If
                Principal.PedCompra.CondImpPedidos = Principal.PedCompra.CondImpPedidos & "AND ({ReqCompra.DscPedTrb} LIKE '" & Funções.FixString(Texto) & "') "
                If Principal.PedCompra.FiltroPedidos = "" Then
                    Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3329") & " " & TituloPedido.Text
                Else
                    Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3329") & " " & TituloPedido.Text
                End If
            End If
            ' The start bound is inclusive. FData formats the value for the database condition and
            ' FImpData for the report condition.
            If DataInicio.DateValue <> "" Then
                If Principal.PedCompra.CondPedidos = "" Then
                    Principal.PedCompra.CondPedidos = "WHERE (ReqCompra.DatPedTrb >= " & Funções.FData(DataInicio.DateValue) & ") "
                Else
                    Principal.PedCompra.CondPedidos &= "AND (ReqCompra.DatPedTrb >= " & Funções.FData(DataInicio.DateValue) & ") "
                End If
                Principal.PedCompra.CondImpPedidos &= "AND ({ReqCompra.DatPedTrb} >= " & Funções.FImpData(DataInicio.DateValue) & ") "
                If Principal.PedCompra.FiltroPedidos = "" Then
                    Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3330") & " " & DataInicio.DateValue
                Else
                    Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3330") & " " & DataInicio.DateValue
                End If
            End If
            If DataFim.DateValue <> "" Then
                If Principal.PedCompra.CondPedidos = "" Then
                    ' The end date goes through DiaCompleto before it is formatted, in both
                    ' conditions. The bound is inclusive (<=).
                    Principal.PedCompra.CondPedidos = "WHERE (ReqCompra.DatPedTrb <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                Else
                    Principal.PedCompra.CondPedidos &= "AND (ReqCompra.DatPedTrb <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                End If
                Principal.PedCompra.CondImpPedidos &= "AND ({ReqCompra.DatPedTrb} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                If Principal.PedCompra.FiltroPedidos = "" Then
                    Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3331") & " " & DataFim.DateValue
                ElseIf DataInicio.DateValue <> "" Then
                    Principal.PedCompra.FiltroPedidos &= " " & Funções.LoadString("F0025") & " " & DataFim.DateValue
                Else
                    Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3331") & " " & DataFim.DateValue
                End If
            End If
            ' Enter in a coded box runs the search while that box still has focus, so its
            ' LostFocus lookup may not have run yet. This resolves typed but unresolved text, and
            ' clears a code whose text was emptied, before the condition is built. The same step
            ' is repeated for every coded box below.
            If CodEspecialidade.Tag = "" Then
                If CodEspecialidade.Text <> "" Then
                    CodEspecialidade.Tag = CodEspecialidade.Text
                    CarregarEspecialidade()
                End If
            ElseIf CodEspecialidade.Text = "" Then
                CodEspecialidade.Tag = CodEspecialidade.Text
                CarregarEspecialidade()
            End If
            ' If the resolution step leaves Tag empty, no especialidade test and no summary line
            ' are added. The condition names Funcionario.CodEspCld, so it only works in a query
            ' that includes that table.
            If CodEspecialidade.Tag <> "" Then
                If Principal.PedCompra.CondPedidos = "" Then
                    ' Matches the code itself or, through the LIKE pattern built from the code
                    ' plus a dot, codes below it in the dotted hierarchy. The report version uses
                    ' ToChildTreePrint for its own pattern syntax.
                    Principal.PedCompra.CondPedidos = "WHERE (Funcionario.CodEspCld = '" & Funções.FixString(CodEspecialidade.Tag) & "' OR Funcionario.CodEspCld LIKE '" & Funções.FixString(CodEspecialidade.Tag & ".").ToChildTree & "') "
                Else
                    Principal.PedCompra.CondPedidos &= "AND (Funcionario.CodEspCld = '" & Funções.FixString(CodEspecialidade.Tag) & "' OR Funcionario.CodEspCld LIKE '" & Funções.FixString(CodEspecialidade.Tag & ".").ToChildTree & "') "
                End If
                Principal.PedCompra.CondImpPedidos &= "AND ({Funcionario.CodEspCld} = '" & Funções.FixString(CodEspecialidade.Tag) & "' OR {Funcionario.CodEspCld} LIKE '" & Funções.FixString(CodEspecialidade.Tag & ".").ToChildTreePrint & "') "
                If Principal.PedCompra.FiltroPedidos = "" Then
                    ' The summary shows the box text, which after a lookup is the uppercased
                    ' description. The condition uses the code in Tag.
                    Principal.PedCompra.FiltroPedidos = Funções.LoadString("F0654") & " " & CodEspecialidade.Text
                Else
                    Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0654") & " " & CodEspecialidade.Text
                End If
            End If
            If CodFuncionario.Tag = "" Then
                If CodFuncionario.Text <> "" Then
                    CodFuncionario.Tag = CodFuncionario.Text
                    CarregarFuncionario()
                End If
            ElseIf CodFuncionario.Text = "" Then
                CodFuncionario.Tag = CodFuncionario.Text
                CarregarFuncionario()
            End If
            If CodFuncionario.Tag <> "" Then
                If Principal.PedCompra.CondPedidos = "" Then
                    ' The employee is matched exactly on ReqCompra.CodFunCnr, with no child-code
                    ' pattern. This differs from especialidade, cost centre and rubrica.
                    Principal.PedCompra.CondPedidos = "WHERE (ReqCompra.CodFunCnr = '" & Funções.FixString(CodFuncionario.Tag) & "') "
                Else
                    Principal.PedCompra.CondPedidos &= "AND (ReqCompra.CodFunCnr = '" & Funções.FixString(CodFuncionario.Tag) & "') "
                End If
                Principal.PedCompra.CondImpPedidos &= "AND ({ReqCompra.CodFunCnr} = '" & Funções.FixString(CodFuncionario.Tag) & "') "
                If Principal.PedCompra.FiltroPedidos = "" Then
                    Principal.PedCompra.FiltroPedidos = Funções.LoadString("F0653") & " " & CodFuncionario.Text
                Else
                    Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0653") & " " & CodFuncionario.Text
                End If
            End If
            If Me.Tag = "Pedidos" Then
                ' Boxes join in a fixed order. The first checked box opens the bracket without OR,
                ' and each later box tests every box above it to decide whether it needs OR. A new
                ' box must follow the same rule, including the first-line rule for the summary.
                If CBPendente.Checked Or CBAprovado.Checked Or CBRejeitado.Checked Or CBAtendimento.Checked Or CBAtendido.Checked Or CBConcluido.Checked Then
                    ' The opening bracket goes onto CondPedidos with WHERE or AND, depending on
                    ' whether an earlier filter exists. The report condition always opens it with
                    ' AND.
                    If Principal.PedCompra.CondPedidos = "" Then
                        Principal.PedCompra.CondPedidos &= "WHERE ("
                    Else
                        Principal.PedCompra.CondPedidos &= "AND ("
                    End If
                    Principal.PedCompra.CondImpPedidos &= "AND ("
                    ' Pendente is the first box, so it never needs OR in front of it.
                    If CBPendente.Checked Then
                        Principal.PedCompra.CondPedidos &= "(ReqCompra.StaPedTrb = 'P') "
                        Principal.PedCompra.CondImpPedidos &= "({ReqCompra.StaPedTrb} = 'P') "
                        If Principal.PedCompra.FiltroPedidos = "" Then
                            Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3332")
                        Else
                            Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3332")
                        End If
                    End If
                    If CBAprovado.Checked Then
                        ' Pendente is checked, so it has already added a summary line, and this
                        ' line can be appended without the empty test.
                        If CBPendente.Checked Then
                            Principal.PedCompra.CondPedidos &= "OR (ReqCompra.StaPedTrb = 'A') "
                            Principal.PedCompra.CondImpPedidos &= "OR ({ReqCompra.StaPedTrb} = 'A') "
                            Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3333")
                        Else
                            Principal.PedCompra.CondPedidos &= "(ReqCompra.StaPedTrb = 'A') "
                            Principal.PedCompra.CondImpPedidos &= "({ReqCompra.StaPedTrb} = 'A') "
                            If Principal.PedCompra.FiltroPedidos = "" Then
                                Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3333")
                            Else
                                Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3333")
                            End If
                        End If
                    End If
                    ' Rejeitado means state 'N' with FlgStaPed null or false. Requests with
                    ' FlgStaPed set are counted under Concluido, together with state 'H'.
                    If CBRejeitado.Checked Then
                        If CBPendente.Checked Or CBAprovado.Checked Then
                            ' The JET and SQL engines write the boolean differently (True against
                            ' 0/1). The report formula always uses True and IsNull.
                            If Propriedades.MotorBD = "JET" Then
                                Principal.PedCompra.CondPedidos &= "OR (ReqCompra.StaPedTrb = 'N' AND (ReqCompra.FlgStaPed IS NULL OR ReqCompra.FlgStaPed = False)) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                Principal.PedCompra.CondPedidos &= "OR (ReqCompra.StaPedTrb = 'N' AND (ReqCompra.FlgStaPed IS NULL OR ReqCompra.FlgStaPed = 0)) "
                            End If
                            Principal.PedCompra.CondImpPedidos &= "OR ({ReqCompra.StaPedTrb} = 'N' AND (IsNull({ReqCompra.FlgStaPed}) OR {ReqCompra.FlgStaPed} = False)) "
                            Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3334")
                        Else
                            If Propriedades.MotorBD = "JET" Then
                                Principal.PedCompra.CondPedidos &= "(ReqCompra.StaPedTrb = 'N' AND (ReqCompra.FlgStaPed IS NULL OR ReqCompra.FlgStaPed = False)) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                Principal.PedCompra.CondPedidos &= "(ReqCompra.StaPedTrb = 'N'AND (ReqCompra.FlgStaPed IS NULL OR ReqCompra.FlgStaPed = 0)) "
                            End If
                            Principal.PedCompra.CondImpPedidos &= "({ReqCompra.StaPedTrb} = 'N' AND (IsNull({ReqCompra.FlgStaPed}) OR {ReqCompra.FlgStaPed} = False)) "
                            If Principal.PedCompra.FiltroPedidos = "" Then
                                Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3334")
                            Else
                                Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3334")
                            End If
                        End If
                    End If
                    ' Example: with only Aprovado and Atendimento checked, Aprovado opens without
                    ' OR. This box then sees Aprovado checked and adds OR, so the bracket holds
                    ' the 'A' test OR the 'E' test.
                    If CBAtendimento.Checked Then
                        If CBPendente.Checked Or CBAprovado.Checked Or CBRejeitado.Checked Then
                            Principal.PedCompra.CondPedidos &= "OR (ReqCompra.StaPedTrb = 'E') "
                            Principal.PedCompra.CondImpPedidos &= "OR ({ReqCompra.StaPedTrb} = 'E') "
                            Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3335")
                        Else
                            Principal.PedCompra.CondPedidos &= "(ReqCompra.StaPedTrb = 'E') "
                            Principal.PedCompra.CondImpPedidos &= "({ReqCompra.StaPedTrb} = 'E') "
                            If Principal.PedCompra.FiltroPedidos = "" Then
                                Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3335")
                            Else
                                Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3335")
                            End If
                        End If
                    End If
                    If CBAtendido.Checked Then
                        If CBPendente.Checked Or CBAprovado.Checked Or CBRejeitado.Checked Or CBAtendimento.Checked Then
                            Principal.PedCompra.CondPedidos &= "OR (ReqCompra.StaPedTrb = 'T') "
                            Principal.PedCompra.CondImpPedidos &= "OR ({ReqCompra.StaPedTrb} = 'T') "
                            Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3336")
                        Else
                            Principal.PedCompra.CondPedidos &= "(ReqCompra.StaPedTrb = 'T') "
                            Principal.PedCompra.CondImpPedidos &= "({ReqCompra.StaPedTrb} = 'T') "
                            If Principal.PedCompra.FiltroPedidos = "" Then
                                Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3336")
                            Else
                                Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3336")
                            End If
                        End If
                    End If
                    ' Concluido tests all five boxes above it to decide whether it needs OR.
                    If CBConcluido.Checked Then
                        If CBPendente.Checked Or CBAprovado.Checked Or CBRejeitado.Checked Or CBAtendimento.Checked Or CBAtendido.Checked Then
                            If Propriedades.MotorBD = "JET" Then
                                Principal.PedCompra.CondPedidos &= "OR (ReqCompra.StaPedTrb = 'H' OR ReqCompra.FlgStaPed = True) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                Principal.PedCompra.CondPedidos &= "OR (ReqCompra.StaPedTrb = 'H' OR ReqCompra.FlgStaPed = 1) "
                            End If
                            Principal.PedCompra.CondImpPedidos &= "OR ({ReqCompra.StaPedTrb} = 'H' OR {ReqCompra.FlgStaPed} = True) "
                            Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3337")
                        Else
                            If Propriedades.MotorBD = "JET" Then
                                Principal.PedCompra.CondPedidos &= "(ReqCompra.StaPedTrb = 'H' OR ReqCompra.FlgStaPed = True) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                Principal.PedCompra.CondPedidos &= "(ReqCompra.StaPedTrb = 'H' OR ReqCompra.FlgStaPed = 1) "
                            End If
                            Principal.PedCompra.CondImpPedidos &= "({ReqCompra.StaPedTrb} = 'H' OR {ReqCompra.FlgStaPed} = True) "
                            If Principal.PedCompra.FiltroPedidos = "" Then
                                Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3337")
                            Else
                                Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3337")
                            End If
                        End If
                    End If
                    ' Closes the bracket opened above, on both conditions. It is inside the same
                    ' branch as the opening, so it runs only when at least one box is checked.
                    Principal.PedCompra.CondPedidos &= ") "
                    Principal.PedCompra.CondImpPedidos &= ") "
                Else
                    ' With no state box checked, every listed state plus FlgStaPed set is
                    ' accepted. Rows with any other StaPedTrb value and FlgStaPed not set are
                    ' still excluded.
                    If Propriedades.MotorBD = "JET" Then
                        ' The JET and SQL versions differ only in how FlgStaPed is compared: True
                        ' for JET, 1 for SQL.
                        If Principal.PedCompra.CondPedidos = "" Then
                            Principal.PedCompra.CondPedidos = "WHERE (ReqCompra.StaPedTrb = 'P' OR ReqCompra.StaPedTrb = 'A' OR ReqCompra.StaPedTrb = 'N' OR ReqCompra.StaPedTrb = 'E' OR ReqCompra.StaPedTrb = 'T' OR ReqCompra.StaPedTrb = 'H' OR ReqCompra.FlgStaPed = True) "
                        Else
                            Principal.PedCompra.CondPedidos &= "AND (ReqCompra.StaPedTrb = 'P' OR ReqCompra.StaPedTrb = 'A' OR ReqCompra.StaPedTrb = 'N' OR ReqCompra.StaPedTrb = 'E' OR ReqCompra.StaPedTrb = 'T' OR ReqCompra.StaPedTrb = 'H' OR ReqCompra.FlgStaPed = True) "
                        End If
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        If Principal.PedCompra.CondPedidos = "" Then
                            Principal.PedCompra.CondPedidos = "WHERE (ReqCompra.StaPedTrb = 'P' OR ReqCompra.StaPedTrb = 'A' OR ReqCompra.StaPedTrb = 'N' OR ReqCompra.StaPedTrb = 'E' OR ReqCompra.StaPedTrb = 'T' OR ReqCompra.StaPedTrb = 'H' OR ReqCompra.FlgStaPed = 1) "
                        Else
                            Principal.PedCompra.CondPedidos &= "AND (ReqCompra.StaPedTrb = 'P' OR ReqCompra.StaPedTrb = 'A' OR ReqCompra.StaPedTrb = 'N' OR ReqCompra.StaPedTrb = 'E' OR ReqCompra.StaPedTrb = 'T' OR ReqCompra.StaPedTrb = 'H' OR ReqCompra.FlgStaPed = 1) "
                        End If
                    End If
                    ' The report condition gets the same catch-all test for either engine, written
                    ' with True.
                    Principal.PedCompra.CondImpPedidos &= "AND ({ReqCompra.StaPedTrb} = 'P' OR {ReqCompra.StaPedTrb} = 'A' OR {ReqCompra.StaPedTrb} = 'N' OR {ReqCompra.StaPedTrb} = 'E' OR {ReqCompra.StaPedTrb} = 'T' OR {ReqCompra.StaPedTrb} = 'H' OR {ReqCompra.FlgStaPed} = True) "
                End If
            End If
            ' Item lines are searched only in requests whose state is 'A', 'E', 'T' or 'H'. The
            ' line-status tests go to the separate CondPedidosArtigos strings, which have no WHERE
            ' and always start with AND.
            If Me.Tag = "Artigos" Then
                If Principal.PedCompra.CondPedidos = "" Then
                    ' Me.Tag holds a single value, so only one of the three mode blocks runs. In
                    ' this mode this is the only request-state limit applied.
                    Principal.PedCompra.CondPedidos &= "WHERE (ReqCompra.StaPedTrb = 'A' OR ReqCompra.StaPedTrb = 'E' OR ReqCompra.StaPedTrb = 'T' OR ReqCompra.StaPedTrb = 'H') "
                Else
                    Principal.PedCompra.CondPedidos &= "AND (ReqCompra.StaPedTrb = 'A' OR ReqCompra.StaPedTrb = 'E' OR ReqCompra.StaPedTrb = 'T' OR ReqCompra.StaPedTrb = 'H') "
                End If
                Principal.PedCompra.CondImpPedidos &= "AND ({ReqCompra.StaPedTrb} = 'A' OR {ReqCompra.StaPedTrb} = 'E' OR {ReqCompra.StaPedTrb} = 'T' OR {ReqCompra.StaPedTrb} = 'H') "
                ' With no line box checked, CondPedidosArtigos stays empty and no line-status test
                ' is applied.
                If CBArtPorReceber.Checked Or CBArtAtendimento.Checked Or CBArtParcial.Checked Or CBArtTotal.Checked Then
                    ' CondPedidosArtigos was cleared at the start, so after this line it begins
                    ' with "AND (" and holds only line-status tests.
                    Principal.PedCompra.CondPedidosArtigos &= "AND ("
                    Principal.PedCompra.CondImpPedidosArtigos &= "AND ("
                    If CBArtPorReceber.Checked Then
                        If Propriedades.MotorBD = "JET" Then
                            ' For "Por Receber": QtdArtPed and QtdArtRec are both null or zero and
                            ' FlgArtFim is not set. Null FlgArtFim counts as not set throughout.
                            Principal.PedCompra.CondPedidosArtigos &= "((ItReqCompra.QtdArtPed IS NULL OR ItReqCompra.QtdArtPed = 0) AND (ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)) "
                        ElseIf Propriedades.MotorBD = "SQL" Then
                            Principal.PedCompra.CondPedidosArtigos &= "((ItReqCompra.QtdArtPed IS NULL OR ItReqCompra.QtdArtPed = 0) AND (ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)) "
                        End If
                        Principal.PedCompra.CondImpPedidosArtigos &= "((IsNull({ItReqCompra.QtdArtPed}) OR {ItReqCompra.QtdArtPed} = 0) AND (IsNull({ItReqCompra.QtdArtRec}) OR {ItReqCompra.QtdArtRec} = 0) AND (IsNull({ItReqCompra.FlgArtFim}) OR {ItReqCompra.FlgArtFim} = False)) "
                        If Principal.PedCompra.FiltroPedidos = "" Then
                            Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3928")
                        Else
                            Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3928")
                        End If
                    End If
                    ' Atendimento needs OR only when Por Receber, the only box before it, is
                    ' checked.
                    If CBArtAtendimento.Checked Then
                        If CBArtPorReceber.Checked Then
                            If Propriedades.MotorBD = "JET" Then
                                ' Differs from "Por Receber" only in QtdArtPed being present and
                                ' non-zero.
                                Principal.PedCompra.CondPedidosArtigos &= "OR ((NOT ItReqCompra.QtdArtPed IS NULL AND ItReqCompra.QtdArtPed <> 0) AND (ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                Principal.PedCompra.CondPedidosArtigos &= "OR ((NOT ItReqCompra.QtdArtPed IS NULL AND ItReqCompra.QtdArtPed <> 0) AND (ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)) "
                            End If
                            Principal.PedCompra.CondImpPedidosArtigos &= "OR ((NOT IsNull({ItReqCompra.QtdArtPed}) AND {ItReqCompra.QtdArtPed} <> 0) AND (IsNull({ItReqCompra.QtdArtRec}) OR {ItReqCompra.QtdArtRec} = 0) AND (IsNull({ItReqCompra.FlgArtFim}) OR {ItReqCompra.FlgArtFim} = False)) "
                            Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3929")
                        Else
                            If Propriedades.MotorBD = "JET" Then
                                Principal.PedCompra.CondPedidosArtigos &= "((NOT ItReqCompra.QtdArtPed IS NULL AND ItReqCompra.QtdArtPed <> 0) AND (ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                Principal.PedCompra.CondPedidosArtigos &= "((NOT ItReqCompra.QtdArtPed IS NULL AND ItReqCompra.QtdArtPed <> 0) AND (ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)) "
                            End If
                            Principal.PedCompra.CondImpPedidosArtigos &= "((NOT IsNull({ItReqCompra.QtdArtPed}) AND {ItReqCompra.QtdArtPed} <> 0) AND (IsNull({ItReqCompra.QtdArtRec}) OR {ItReqCompra.QtdArtRec} = 0) AND (IsNull({ItReqCompra.FlgArtFim}) OR {ItReqCompra.FlgArtFim} = False)) "
                            If Principal.PedCompra.FiltroPedidos = "" Then
                                Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3929")
                            Else
                                Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3929")
                            End If
                        End If
                    End If
                    ' A line with QtdArtRec 0 is Por Receber or Atendimento, never Parcial.
                    If CBArtParcial.Checked Then
                        If CBArtPorReceber.Checked Or CBArtAtendimento.Checked Then
                            If Propriedades.MotorBD = "JET" Then
                                ' Partial means QtdArtEnc and QtdArtRec are both present,
                                ' QtdArtRec is above 0 and below QtdArtEnc, and the line is not
                                ' flagged. With QtdArtEnc 10: QtdArtRec 4 is partial, and QtdArtRec
                                ' 10 falls under the total test below.
                                Principal.PedCompra.CondPedidosArtigos &= "OR (NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtRec > 0 AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                Principal.PedCompra.CondPedidosArtigos &= "OR (NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtRec > 0 AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)) "
                            End If
                            Principal.PedCompra.CondImpPedidosArtigos &= "OR (NOT IsNull({ItReqCompra.QtdArtEnc}) AND NOT IsNull({ItReqCompra.QtdArtRec}) AND {ItReqCompra.QtdArtRec} > 0 AND {ItReqCompra.QtdArtEnc} > {ItReqCompra.QtdArtRec} AND (IsNull({ItReqCompra.FlgArtFim}) OR {ItReqCompra.FlgArtFim} = False)) "
                            Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3930")
                        Else
                            If Propriedades.MotorBD = "JET" Then
                                Principal.PedCompra.CondPedidosArtigos &= "(NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtRec > 0 AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                Principal.PedCompra.CondPedidosArtigos &= "(NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtRec > 0 AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)) "
                            End If
                            Principal.PedCompra.CondImpPedidosArtigos &= "(NOT IsNull({ItReqCompra.QtdArtEnc}) AND NOT IsNull({ItReqCompra.QtdArtRec}) AND {ItReqCompra.QtdArtRec} > 0 AND {ItReqCompra.QtdArtEnc} > {ItReqCompra.QtdArtRec} AND (IsNull({ItReqCompra.FlgArtFim}) OR {ItReqCompra.FlgArtFim} = False)) "
                            If Principal.PedCompra.FiltroPedidos = "" Then
                                Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3930")
                            Else
                                Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3930")
                            End If
                        End If
                    End If
                    ' Example: QtdArtEnc 10 with QtdArtRec 12 matches Total, because QtdArtEnc <=
                    ' QtdArtRec. A line with FlgArtFim set and no quantities at all matches too.
                    If CBArtTotal.Checked Then
                        If CBArtPorReceber.Checked Or CBArtAtendimento.Checked Or CBArtParcial.Checked Then
                            If Propriedades.MotorBD = "JET" Then
                                ' Total matches either FlgArtFim set, whatever the quantities, or
                                ' QtdArtRec at or above QtdArtEnc.
                                Principal.PedCompra.CondPedidosArtigos &= "OR (ItReqCompra.FlgArtFim = True OR (NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc <= ItReqCompra.QtdArtRec)) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                Principal.PedCompra.CondPedidosArtigos &= "OR (ItReqCompra.FlgArtFim = 1 OR (NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc <= ItReqCompra.QtdArtRec)) "
                            End If
                            Principal.PedCompra.CondImpPedidosArtigos &= "OR ({ItReqCompra.FlgArtFim} = True OR (NOT IsNull({ItReqCompra.QtdArtEnc}) AND NOT IsNull({ItReqCompra.QtdArtRec}) AND {ItReqCompra.QtdArtEnc} <= {ItReqCompra.QtdArtRec})) "
                            Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3931")
                        Else
                            If Propriedades.MotorBD = "JET" Then
                                Principal.PedCompra.CondPedidosArtigos &= "(ItReqCompra.FlgArtFim = True OR (NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc <= ItReqCompra.QtdArtRec)) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                Principal.PedCompra.CondPedidosArtigos &= "(ItReqCompra.FlgArtFim = 1 OR (NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc <= ItReqCompra.QtdArtRec)) "
                            End If
                            Principal.PedCompra.CondImpPedidosArtigos &= "({ItReqCompra.FlgArtFim} = True OR (NOT IsNull({ItReqCompra.QtdArtEnc}) AND NOT IsNull({ItReqCompra.QtdArtRec}) AND {ItReqCompra.QtdArtEnc} <= {ItReqCompra.QtdArtRec})) "
                            If Principal.PedCompra.FiltroPedidos = "" Then
                                Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3931")
                            Else
                                Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3931")
                            End If
                        End If
                    End If
                    ' Closes the line-status bracket. This is inside the branch where a box was
                    ' checked, so an empty CondPedidosArtigos never gets a lone bracket.
                    Principal.PedCompra.CondPedidosArtigos &= ") "
                    Principal.PedCompra.CondImpPedidosArtigos &= ") "
                End If
            End If
            ' As in the item mode, the bracket here is opened only when a box is checked.
            If Me.Tag = "Outros" Then
                ' Other-line mode applies the same request-state limit as item mode. Its line
                ' tests go to CondPedidosOutros and CondImpPedidosOutros.
                If Principal.PedCompra.CondPedidos = "" Then
                    Principal.PedCompra.CondPedidos &= "WHERE (ReqCompra.StaPedTrb = 'A' OR ReqCompra.StaPedTrb = 'E' OR ReqCompra.StaPedTrb = 'T' OR ReqCompra.StaPedTrb = 'H') "
                Else
                    Principal.PedCompra.CondPedidos &= "AND (ReqCompra.StaPedTrb = 'A' OR ReqCompra.StaPedTrb = 'E' OR ReqCompra.StaPedTrb = 'T' OR ReqCompra.StaPedTrb = 'H') "
                End If
                Principal.PedCompra.CondImpPedidos &= "AND ({ReqCompra.StaPedTrb} = 'A' OR {ReqCompra.StaPedTrb} = 'E' OR {ReqCompra.StaPedTrb} = 'T' OR {ReqCompra.StaPedTrb} = 'H') "
                ' The same three-box test is repeated on each of these lines and again at the
                ' closing lines below, so the bracket is opened and closed under identical
                ' conditions.
                If CBOutroPorReceber.Checked Or CBOutroAtendimento.Checked Or CBOutroTotal.Checked Then Principal.PedCompra.CondPedidosOutros &= "AND ("
                If CBOutroPorReceber.Checked Or CBOutroAtendimento.Checked Or CBOutroTotal.Checked Then Principal.PedCompra.CondImpPedidosOutros &= "AND ("
                ' The three tests split the two null checks: UltRqcEnc null with TotVlrRec null,
                ' UltRqcEnc present with TotVlrRec null, and TotVlrRec present. They never
                ' overlap, and with all three checked every line matches.
                If CBOutroPorReceber.Checked Then
                    ' Example: a line with both UltRqcEnc and TotVlrRec null matches only this
                    ' test. Once UltRqcEnc has a value it moves to Atendimento, and once TotVlrRec
                    ' has a value it matches only Total.
                    Principal.PedCompra.CondPedidosOutros &= "(ReqEncCompra.UltRqcEnc IS NULL AND ItReqCompra.TotVlrRec IS NULL) "
                    Principal.PedCompra.CondImpPedidosOutros &= "(IsNull({ReqEncCompra.UltRqcEnc}) AND IsNull({ItReqCompra.TotVlrRec})) "
                    If Principal.PedCompra.FiltroPedidos = "" Then
                        Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3935")
                    Else
                        Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3935")
                    End If
                End If
                If CBOutroAtendimento.Checked Then
                    ' OR is needed only when Por Receber, the only earlier box, is checked.
                    If CBOutroPorReceber.Checked Then
                        Principal.PedCompra.CondPedidosOutros &= "OR (NOT ReqEncCompra.UltRqcEnc IS NULL AND ItReqCompra.TotVlrRec IS NULL) "
                        Principal.PedCompra.CondImpPedidosOutros &= "OR (NOT IsNull({ReqEncCompra.UltRqcEnc}) AND IsNull({ItReqCompra.TotVlrRec})) "
                        Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3936")
                    Else
                        Principal.PedCompra.CondPedidosOutros &= "(NOT ReqEncCompra.UltRqcEnc IS NULL AND ItReqCompra.TotVlrRec IS NULL) "
                        Principal.PedCompra.CondImpPedidosOutros &= "(NOT IsNull({ReqEncCompra.UltRqcEnc}) AND IsNull({ItReqCompra.TotVlrRec})) "
                        If Principal.PedCompra.FiltroPedidos = "" Then
                            Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3936")
                        Else
                            Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3936")
                        End If
                    End If
                End If
                If CBOutroTotal.Checked Then
                    If CBOutroPorReceber.Checked Or CBOutroAtendimento.Checked Then
                        Principal.PedCompra.CondPedidosOutros &= "OR (NOT ItReqCompra.TotVlrRec IS NULL) "
                        Principal.PedCompra.CondImpPedidosOutros &= "OR (NOT IsNull({ItReqCompra.TotVlrRec})) "
                        Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3937")
                    Else
                        Principal.PedCompra.CondPedidosOutros &= "(NOT ItReqCompra.TotVlrRec IS NULL) "
                        Principal.PedCompra.CondImpPedidosOutros &= "(NOT IsNull({ItReqCompra.TotVlrRec})) "
                        If Principal.PedCompra.FiltroPedidos = "" Then
                            Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3937")
                        Else
                            Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3937")
                        End If
                    End If
                End If
                If CBOutroPorReceber.Checked Or CBOutroAtendimento.Checked Or CBOutroTotal.Checked Then Principal.PedCompra.CondPedidosOutros &= ") "
                If CBOutroPorReceber.Checked Or CBOutroAtendimento.Checked Or CBOutroTotal.Checked Then Principal.PedCompra.CondImpPedidosOutros &= ") "
            End If
            ' By this point CondPedidos already begins with WHERE in all three Tag modes when
            ' MotorBD is JET or SQL, because each mode always appends a state test. That is why
            ' the item conditions from here on start with AND and never check for an empty
            ' CondPedidos.
            If CodArtigo.Tag = "" Then
                If CodArtigo.Text <> "" Then
                    CodArtigo.Tag = CodArtigo.Text
                    CarregarArtigo()
                End If
            ElseIf CodArtigo.Text = "" Then
                CodArtigo.Tag = CodArtigo.Text
                CarregarArtigo()
            End If
            If CodArtigo.Tag <> "" Then
                ' Each item-level filter adds its own AND test to both conditions and one summary
                ' line.
                Principal.PedCompra.CondPedidos &= "AND (ItReqCompra.CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "') "
                Principal.PedCompra.CondImpPedidos &= "AND ({ItReqCompra.CodArtigo} = '" & Funções.FixString(CodArtigo.Tag) & "') "
                If Principal.PedCompra.FiltroPedidos = "" Then
                    ' As for every coded filter, the summary uses the box text and the condition
                    ' uses the Tag.
                    Principal.PedCompra.FiltroPedidos = Funções.LoadString("F0178") & " " & CodArtigo.Text
                Else
                    Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0178") & " " & CodArtigo.Text
                End If
            End If
            If CodArmazem.Tag = "" Then
                If CodArmazem.Text <> "" Then
                    CodArmazem.Tag = CodArmazem.Text
                    CarregarArmazem()
                End If
            ElseIf CodArmazem.Text = "" Then
                CodArmazem.Tag = CodArmazem.Text
                CarregarArmazem()
            End If
            If CodArmazem.Tag <> "" Then
                ' The store filter is an exact match on the line's CodArmaze, with no child
                ' pattern.
                Principal.PedCompra.CondPedidos &= "AND (ItReqCompra.CodArmaze = '" & Funções.FixString(CodArmazem.Tag) & "') "
                Principal.PedCompra.CondImpPedidos &= "AND ({ItReqCompra.CodArmaze} = '" & Funções.FixString(CodArmazem.Tag) & "') "
                If Principal.PedCompra.FiltroPedidos = "" Then
                    Principal.PedCompra.FiltroPedidos = Funções.LoadString("F2025") & " " & CodArmazem.Text
                Else
                    Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F2025") & " " & CodArmazem.Text
                End If
            End If
            If Outro.Text <> "" Then
                ' The free text is matched with the pattern ToChildTree builds from it, not by
                ' equality.
                Principal.PedCompra.CondPedidos &= "AND (ItReqCompra.DscAptReg LIKE '" & Funções.FixString(Outro.Text).ToChildTree & "') "
                Principal.PedCompra.CondImpPedidos &= "AND ({ItReqCompra.DscAptReg} LIKE '" & Funções.FixString(Outro.Text).ToChildTreePrint & "') "
                If Principal.PedCompra.FiltroPedidos = "" Then
                    Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3338") & " " & Outro.Text
                Else
                    Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3338") & " " & Outro.Text
                End If
            End If
            ' If the resolution step leaves Tag empty, the CodOT box adds no test and no summary
            ' line.
            If CodOT.Tag = "" Then
                If CodOT.Text <> "" Then
                    CodOT.Tag = CodOT.Text
                    CarregarOT()
                End If
            ElseIf CodOT.Text = "" Then
                CodOT.Tag = CodOT.Text
                CarregarOT()
            End If
            If CodOT.Tag <> "" Then
                ' Exact match on the line's CodOrdClb, with no child pattern.
                Principal.PedCompra.CondPedidos &= "AND (ItReqCompra.CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "') "
                Principal.PedCompra.CondImpPedidos &= "AND ({ItReqCompra.CodOrdClb} = '" & Funções.FixString(CodOT.Tag) & "') "
                If Principal.PedCompra.FiltroPedidos = "" Then
                    Principal.PedCompra.FiltroPedidos = Funções.LoadString("F0060") & " " & CodOT.Text
                Else
                    Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0060") & " " & CodOT.Text
                End If
            End If
            If CodObjecto.Tag = "" Then
                If CodObjecto.Text <> "" Then
                    CodObjecto.Tag = CodObjecto.Text
                    CarregarObjecto()
                End If
            ElseIf CodObjecto.Text = "" Then
                CodObjecto.Tag = CodObjecto.Text
                CarregarObjecto()
            End If
            If CodObjecto.Tag <> "" Then
                ' Exact match on the line's CodObjeto, with no child pattern.
                Principal.PedCompra.CondPedidos &= "AND (ItReqCompra.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "') "
                Principal.PedCompra.CondImpPedidos &= "AND ({ItReqCompra.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "') "
                ' The summary label follows the product, matching the Objecto button caption set
                ' at load.
                If Principal.PedCompra.FiltroPedidos = "" Then
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        Principal.PedCompra.FiltroPedidos = Funções.LoadString("F1534") & " " & CodObjecto.Text
                    Else
                        Principal.PedCompra.FiltroPedidos = Funções.LoadString("F0061") & " " & CodObjecto.Text
                    End If
                Else
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F1534") & " " & CodObjecto.Text
                    Else
                        Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0061") & " " & CodObjecto.Text
                    End If
                End If
            End If
            ' The cost centre and client tests share one bracket. Because AND binds tighter than
            ' OR, each code test stays tied to its own entity type. With both boxes checked and
            ' both codes set, the result is AND ((FlgTipEnt = 'I') AND (CodCenCst ...) OR
            ' (FlgTipEnt = 'E') AND (CodCliNte = ...)). Keep the opening bracket, the two blocks
            ' and the closing bracket together and in this order.
            If CBCentroCusto.Checked Or CBCliente.Checked Then
                Principal.PedCompra.CondPedidos &= "AND ("
                Principal.PedCompra.CondImpPedidos &= "AND ("
            End If
            ' When only this box is checked, the cost centre code test is ANDed onto the 'I' test
            ' inside the shared bracket. If no code resolves, every 'I' line matches.
            If CBCentroCusto.Checked Then
                Principal.PedCompra.CondPedidos &= "(ItReqCompra.FlgTipEnt = 'I') "
                Principal.PedCompra.CondImpPedidos &= "({ItReqCompra.FlgTipEnt} = 'I') "
                If CodCenCusto.Tag = "" Then
                    If CodCenCusto.Text <> "" Then
                        CodCenCusto.Tag = CodCenCusto.Text
                        CarregarCentroCusto()
                        ' For a user logged in under a cost centre, a typed text that resolves to
                        ' nothing falls back to the login cost centre instead of dropping the code
                        ' test. The three branches below apply the same fallback when the box is
                        ' empty.
                        If CodCenCusto.Tag = "" AndAlso Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                            CodCenCusto.Text = Principal.LoginEntidade.ValueText
                        End If
                    ElseIf Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                        CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                        CodCenCusto.Text = Principal.LoginEntidade.ValueText
                    End If
                ElseIf CodCenCusto.Text = "" Then
                    If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                        CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                        CodCenCusto.Text = Principal.LoginEntidade.ValueText
                    Else
                        CodCenCusto.Tag = CodCenCusto.Text
                        CarregarCentroCusto()
                    End If
                End If
                ' As with especialidade, the code matches itself or the child pattern built from
                ' the code plus a dot. When the login fallback above was used, the summary shows
                ' the login ValueText.
                If CodCenCusto.Tag <> "" Then
                    Principal.PedCompra.CondPedidos &= "AND (ItReqCompra.CodCenCst = '" & Funções.FixString(CodCenCusto.Tag) & "' OR ItReqCompra.CodCenCst LIKE '" & Funções.FixString(CodCenCusto.Tag & ".").ToChildTree & "') "
                    Principal.PedCompra.CondImpPedidos &= "AND ({ItReqCompra.CodCenCst} = '" & Funções.FixString(CodCenCusto.Tag) & "' OR {ItReqCompra.CodCenCst} LIKE '" & Funções.FixString(CodCenCusto.Tag & ".").ToChildTreePrint & "') "
                    If Principal.PedCompra.FiltroPedidos = "" Then
                        Principal.PedCompra.FiltroPedidos = Funções.LoadString("F0062") & " " & CodCenCusto.Text
                    Else
                        Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0062") & " " & CodCenCusto.Text
                    End If
                End If
            End If
            If CBCliente.Checked Then
                ' If the cost centre box is also checked, its 'I' test is already in the bracket,
                ' so the client test is joined with OR. Otherwise the client test opens the
                ' bracket.
                If Not CBCentroCusto.Checked Then
                    Principal.PedCompra.CondPedidos &= "(ItReqCompra.FlgTipEnt = 'E') "
                    Principal.PedCompra.CondImpPedidos &= "({ItReqCompra.FlgTipEnt} = 'E') "
                Else
                    Principal.PedCompra.CondPedidos &= "OR (ItReqCompra.FlgTipEnt = 'E') "
                    Principal.PedCompra.CondImpPedidos &= "OR ({ItReqCompra.FlgTipEnt} = 'E') "
                End If
                ' Client resolution follows the cost centre steps above, with the client login as
                ' the fallback.
                If CodCliente.Tag = "" Then
                    If CodCliente.Text <> "" Then
                        CodCliente.Tag = CodCliente.Text
                        CarregarCliente()
                        ' Same fallback for a user logged in under a client.
                        If CodCliente.Tag = "" AndAlso Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCliente.Tag = Principal.LoginEntidade.CodeText
                            CodCliente.Text = Principal.LoginEntidade.ValueText
                        End If
                    ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                        CodCliente.Tag = Principal.LoginEntidade.CodeText
                        CodCliente.Text = Principal.LoginEntidade.ValueText
                    End If
                ElseIf CodCliente.Text = "" Then
                    If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                        CodCliente.Tag = Principal.LoginEntidade.CodeText
                        CodCliente.Text = Principal.LoginEntidade.ValueText
                    Else
                        CodCliente.Tag = CodCliente.Text
                        CarregarCliente()
                    End If
                End If
                ' The client code is matched exactly. Unlike the cost centre, it has no child
                ' pattern.
                If CodCliente.Tag <> "" Then
                    Principal.PedCompra.CondPedidos &= "AND (ItReqCompra.CodCliNte = '" & Funções.FixString(CodCliente.Tag) & "') "
                    Principal.PedCompra.CondImpPedidos &= "AND ({ItReqCompra.CodCliNte} = '" & Funções.FixString(CodCliente.Tag) & "') "
                    If Principal.PedCompra.FiltroPedidos = "" Then
                        Principal.PedCompra.FiltroPedidos = Funções.LoadString("F0063") & " " & CodCliente.Text
                    Else
                        Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0063") & " " & CodCliente.Text
                    End If
                End If
            End If
            ' Example with only the client box checked and no code resolved: the addition is AND
            ' ((ItReqCompra.FlgTipEnt = 'E') ), so every client-type line matches.
            If CBCentroCusto.Checked Or CBCliente.Checked Then
                Principal.PedCompra.CondPedidos &= ") "
                Principal.PedCompra.CondImpPedidos &= ") "
            End If
            ' If the resolution step leaves Tag empty, no rubrica test and no summary line are
            ' added.
            If CodRubrica.Tag = "" Then
                If CodRubrica.Text <> "" Then
                    CodRubrica.Tag = CodRubrica.Text
                    CarregarRubrica()
                End If
            ElseIf CodRubrica.Text = "" Then
                CodRubrica.Tag = CodRubrica.Text
                CarregarRubrica()
            End If
            If CodRubrica.Tag <> "" Then
                ' Rubrica uses the same match as especialidade and cost centre: the code itself,
                ' or the child pattern built from the code plus a dot.
                Principal.PedCompra.CondPedidos &= "AND (ItReqCompra.CodConta_ = '" & Funções.FixString(CodRubrica.Tag) & "' OR ItReqCompra.CodConta_ LIKE '" & Funções.FixString(CodRubrica.Tag & ".").ToChildTree & "') "
                Principal.PedCompra.CondImpPedidos &= "AND ({ItReqCompra.CodConta_} = '" & Funções.FixString(CodRubrica.Tag) & "' OR {ItReqCompra.CodConta_} LIKE '" & Funções.FixString(CodRubrica.Tag & ".").ToChildTreePrint & "') "
                If Principal.PedCompra.FiltroPedidos = "" Then
                    Principal.PedCompra.FiltroPedidos = Funções.LoadString("F0064") & " " & CodRubrica.Text
                Else
                    Principal.PedCompra.FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0064") & " " & CodRubrica.Text
                End If
            End If
            ' An empty summary gets the F3339 text, so callers always receive a non-empty
            ' FiltroPedidos.
            If Principal.PedCompra.FiltroPedidos = "" Then Principal.PedCompra.FiltroPedidos = Funções.LoadString("F3339")
            ' Setting DialogResult closes the modal dialog. The caller reads the conditions from
            ' Principal.PedCompra.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' The picker object sits on Principal and is reused, so the options this form needs are set
    ''' before ShowDialog. When the box has no code, Item is not assigned and keeps whatever the
    ''' picker held before.
    ''' </summary>
    Public Sub SeleccionarArmazem()
        With Principal.SelArmazens
            If CodArmazem.Tag <> "" Then .Item = CodArmazem.Tag
            .Parametrização = False
            .ShowDialog()
            ' Pending messages are processed after the picker closes, before the lookup runs.
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' The picker's first selected item is read only when it returns OK. Armazém,
                ' cliente, funcionário, objecto and OT codes come from the item Text. The article
                ' code comes from the item Tag.
                CodArmazem.Tag = DirectCast(.LVParam, System.Windows.Forms.ListView).SelectedItems(0).Text
                CarregarArmazem()
            End If
        End With
    End Sub

    ''' <summary>
    ''' This picker's result is taken straight from ShowDialog, without the DoEvents step the other
    ''' pickers use.
    ''' </summary>
    Public Sub SeleccionarArtigo()
        With Principal.SelArtigos
            ' The picker is limited to a single choice. Its OT and asset limits are cleared so
            ' they do not narrow the article list.
            .MultiArtigos = False
            .CodigoOT = ""
            .CodObjecto.Tag = ""
            .CodObjecto.Text = ""
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodArtigo.Tag = DirectCast(.LVParam, System.Windows.Forms.ListView).SelectedItems(0).Tag
                CarregarArtigo()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Filtro and single selection are set on every call. Nível1 is assigned only when a code
    ''' exists, so otherwise it keeps its last value.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()
        With Principal.SelCentrosCusto
            ' The current code is passed in so the tree picker opens at that node.
            If CodCenCusto.Tag <> "" Then .Nível1 = CodCenCusto.Tag
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' Tree pickers return the code in the selected node's Tag. The especialidade and
                ' rubrica pickers below are read the same way.
                CodCenCusto.Tag = DirectCast(.TVParam, System.Windows.Forms.TreeView).SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The current code preselects the item through Item, and Filtro is switched on, as for the
    ''' cost centre picker.
    ''' </summary>
    Public Sub SeleccionarCliente()
        With Principal.SelCliente
            If CodCliente.Tag <> "" Then .Item = CodCliente.Tag
            .Filtro = True
            .Parametrização = False
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodCliente.Tag = DirectCast(.LVParam, System.Windows.Forms.ListView).SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only Nível1 and Parametrização are set on this picker. No filter or selection-mode option is
    ''' touched.
    ''' </summary>
    Public Sub SeleccionarEspecialidade()
        With Principal.SelEspecialidade
            If CodEspecialidade.Tag <> "" Then .Nível1 = CodEspecialidade.Tag
            .Parametrização = False
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodEspecialidade.Tag = DirectCast(.TVParam, System.Windows.Forms.TreeView).SelectedNode.Tag
                CarregarEspecialidade()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The employee picker gets no preselection from the current code. Only single selection is
    ''' forced.
    ''' </summary>
    Public Sub SeleccionarFuncionario()
        With Principal.SelFuncionarios
            .MultiFuncionarios = False
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' A picked employee runs CarregarFuncionario, which can also load and disable the
                ' especialidade box.
                CodFuncionario.Tag = DirectCast(.LVParam, System.Windows.Forms.ListView).SelectedItems(0).Text
                CarregarFuncionario()
            End If
        End With
    End Sub

    ''' <summary>
    ''' No preselection from the current code here either. Only single selection is forced.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            .MultiObjectos = False
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' Reloads only when a different asset was picked, so the current text is kept when
                ' the same one is chosen again.
                If CodObjecto.Tag <> DirectCast(.LVParam, System.Windows.Forms.ListView).SelectedItems(0).Text Then
                    CodObjecto.Tag = DirectCast(.LVParam, System.Windows.Forms.ListView).SelectedItems(0).Text
                    CarregarObjecto()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Single selection is forced on SelTiposTrabalho, and the Text of the first selected item
    ''' becomes the CodOT code.
    ''' </summary>
    Public Sub SeleccionarOT()
        With Principal.SelTiposTrabalho
            .MultiOTS = False
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodOT.Tag = DirectCast(.LVParam, System.Windows.Forms.ListView).SelectedItems(0).Text
                CarregarOT()
            End If
        End With
    End Sub

    Public Sub SeleccionarRubrica()
        With Principal.SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            ' RubApontamento is set on the rubrica picker on every call, together with single
            ' selection and Parametrização off.
            .RubApontamento = True
            ' Nível1 is assigned after the flags, and only when a code exists. With an empty box
            ' it keeps the picker's previous value.
            If CodRubrica.Tag <> "" Then .Nível1 = CodRubrica.Tag
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodRubrica.Tag = DirectCast(.TVParam, System.Windows.Forms.TreeView).SelectedNode.Tag
                CarregarRubrica()
            End If
        End With
    End Sub

End Class
