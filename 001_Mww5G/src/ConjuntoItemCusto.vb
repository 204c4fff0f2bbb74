' Collects filter criteria for cost items in a dialog and, on search, turns them into a SQL-style
' condition in Condição, plus a braced-field print condition, parallel key/value lists and a
' readable summary held on Principal, then closes with OK. Each code box keeps the resolved code
' in Tag and display text in Text. TextChanged drops a Tag that the text no longer starts with,
' LostFocus copies typed text into Tag, and each Carregar routine looks the code up and writes
' both back. The Seleccionar routines set Tag from a picker dialog and then call the same loader.
' Cost headings live in CodRubrica, one position behind the combo items because item 0 is blank.
Imports ObsaRen

''' <summary>
''' Escape cancels the dialog, and Enter in almost every input runs ProcurarRegistos. Callers read
''' Condição and the Principal filter fields after a DialogResult of OK.
''' </summary>
Public Class ConjuntoItemCusto

#Region " Declarações "

    ''' <summary>
    ''' Helper objects from the imported library. Each one gets Principal.Produto copied in the
    ''' constructor, in Load and in LimparFiltro before it is used.
    ''' </summary>
    Private ReadOnly Funções As New Functions
    Private ReadOnly Parametros As New Parametros
    Private ReadOnly Propriedades As New Properties
    ''' <summary>
    ''' Records reused as in/out buffers: a Carregar routine puts a code in, calls the loader, then
    ''' reads the code and Texto back out.
    ''' </summary>
    Private RegCentroCusto As New Parametros.CentroCusto
    Private RegCliente As Functions.Cliente
    Private RegFornecedor As Functions.Fornecedor
    Private RegObjecto As Functions.Objecto
    Private RegOT As Functions.OT1
    Private RegRubrica As New Parametros.Rubrica
    Private RegTipoDocumento As New Parametros.TipoDocumento
    ''' <summary>
    ''' Codes of the chosen cost headings, kept sorted by CarregarRubrica. Entry i matches CBRubrica
    ''' item i + 1 because item 0 is blank. For example, codes {"A","B"} pair with items {"", text
    ''' of A, text of B}.
    ''' </summary>
    Public CodRubrica As New List(Of String)
    ''' <summary>
    ''' Document type codes accepted by ValidarTiposDocumentos. ProcurarRegistos turns them into one
    ''' OR group.
    ''' </summary>
    Public TiposDocumentos As New List(Of String)
    ''' <summary>
    ''' The search condition built by ProcurarRegistos. It starts from
    ''' FiltroLogin.FiltroLoginItensCusto(True) and is followed by "AND ..." fragments, each ending
    ''' with a space.
    ''' </summary>
    Public Condição As String = String.Empty

#End Region

    ''' <summary>
    ''' Copies the current product to the helpers so that LoadString and the loaders called during
    ''' Load already use it.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

    End Sub

    Private Sub ConjuntoItemCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Setting DialogResult on a form shown with ShowDialog closes it. Escape therefore acts as
        ' Cancel and leaves the filter state on Principal untouched.
        If e.KeyCode = Keys.Escape Then Me.DialogResult = DialogResult.Cancel

    End Sub

#Region " Load "

    ''' <summary>
    ''' Localises every caption from string keys. It then re-derives which cost centre and client
    ''' fields are enabled from the current check boxes, because the CheckedChanged handlers only
    ''' act while their own box has focus.
    ''' </summary>
    Private Sub ConjuntoItemCusto_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções

            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Resources.Filtro)
            Me.Text = .LoadString("F0040")
            Me.Limpar.Text = .LoadString("F0002")
            Me.Procurar.Text = .LoadString("F0003")

            Me.GBDocCusto.Text = .LoadString("F0041")
            Me.LBRefDocumento.Text = .LoadString("F0008") & ":"
            Me.TipoDocumento.Text = .LoadString("F0009")

            ' With no document types entered, the default reference labels are used instead of
            ' validating types.
            If Me.CodTipoDocumento.Text <> "" Then

                ValidarTiposDocumentos()

            Else

                Me.LBRef01.Text = .LoadString("F0087") & ":"
                Me.LBRef02.Text = .LoadString("F0088") & ":"

            End If

            Me.LBDescrição.Text = .LoadString("F0012") & ":"
            Me.Fornecedor.Text = .LoadString("F0013")

            Me.GBItemCusto.Text = .LoadString("F0042")
            Me.ItemAbastecimento.Text = .LoadString("F0043")
            Me.ItemMaoObra.Text = .LoadString("F0044")
            Me.ItemArtigo.Text = .LoadString("F0045")
            Me.ItemOutro.Text = .LoadString("F0046")
            Me.ItemArquivado.Text = .LoadString("F3693")
            Me.LBData.Text = .LoadString("F0104") & ":"
            Me.LBDE.Text = .LoadString("F0006") & ":"
            Me.LBA.Text = .LoadString("F0007") & ":"
            Me.LBItemCusto.Text = .LoadString("F0048") & ":"

            Me.GBImputação.Text = .LoadString("F0049")
            ' The object-list caption and the object button use different resource keys when
            ' Principal.Produto is "AWW" or "AWWE". ProcurarRegistos makes the same choice for the
            ' summary, so captions and summary agree.
            Me.CBListaObjectos.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1522", "F1084"))
            Me.Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            Me.CBListaOT.Text = .LoadString("F1741")
            Me.OT.Text = .LoadString("F0050")
            Me.CentroCusto.Text = .LoadString("F0052")
            Me.Cliente.Text = .LoadString("F0053")
            Me.Rubrica.Text = .LoadString("F0054")

        End With

        ' Cost centre and client fields are usable only when neither list box is checked and their
        ' own box is. And and AndAlso share precedence, so this reads (not A and not B) AndAlso C.
        Me.CentroCusto.Enabled = Not Me.CBListaObjectos.Checked And Not Me.CBListaOT.Checked AndAlso Me.CBCentroCusto.Checked
        Me.CodCentroCusto.Enabled = Not Me.CBListaObjectos.Checked And Not Me.CBListaOT.Checked AndAlso Me.CBCentroCusto.Checked
        Me.Cliente.Enabled = Not Me.CBListaObjectos.Checked And Not Me.CBListaOT.Checked AndAlso Me.CBCliente.Checked
        Me.CodCliente.Enabled = Not Me.CBListaObjectos.Checked And Not Me.CBListaOT.Checked AndAlso Me.CBCliente.Checked

    End Sub

#End Region

#Region " Eventos "

#Region " CheckBox "

    ''' <summary>
    ''' Toggling the box enables its button and code box. It ignores the list boxes, which disable
    ''' this box itself while either of them is checked.
    ''' </summary>
    Private Sub CBCentroCusto_CheckedChanged(sender As Object, e As EventArgs) Handles CBCentroCusto.CheckedChanged
        Me.CentroCusto.Enabled = Me.CBCentroCusto.Checked
        Me.CodCentroCusto.Enabled = Me.CBCentroCusto.Checked
    End Sub

    Private Sub CBCliente_CheckedChanged(sender As Object, e As EventArgs) Handles CBCliente.CheckedChanged
        Me.Cliente.Enabled = Me.CBCliente.Checked
        Me.CodCliente.Enabled = Me.CBCliente.Checked
    End Sub

    ''' <summary>
    ''' Acts only while the box has focus, so a user click runs it but programmatic changes do not,
    ''' including being unchecked from CBListaOT's handler or from LimparFiltro. Checking it
    ''' unchecks the other list box and disables the OT and object inputs. ProcurarRegistos then
    ''' skips those inputs, because it filters on them only while they are enabled.
    ''' </summary>
    Private Sub CBListaObjectos_CheckedChanged(sender As Object, e As EventArgs) Handles CBListaObjectos.CheckedChanged

        If Me.CBListaObjectos.Focused Then
            If Me.CBListaObjectos.Checked Then Me.CBListaOT.Checked = False
            Me.OT.Enabled = Not Me.CBListaObjectos.Checked
            Me.CodOT.Enabled = Not Me.CBListaObjectos.Checked
            Me.Objecto.Enabled = Not Me.CBListaObjectos.Checked
            Me.CodObjecto.Enabled = Not Me.CBListaObjectos.Checked
            ' A non-empty login entity code keeps this box disabled whatever state the list boxes
            ' are in.
            Me.CBCentroCusto.Enabled = Principal.LoginEntidade.CodeText = "" AndAlso Not Me.CBListaObjectos.Checked
            Me.CentroCusto.Enabled = Not Me.CBListaObjectos.Checked AndAlso Me.CBCentroCusto.Checked
            Me.CodCentroCusto.Enabled = Not Me.CBListaObjectos.Checked AndAlso Me.CBCentroCusto.Checked
            Me.CBCliente.Enabled = Principal.LoginEntidade.CodeText = "" AndAlso Not Me.CBListaObjectos.Checked
            Me.Cliente.Enabled = Not Me.CBListaObjectos.Checked AndAlso Me.CBCliente.Checked
            Me.CodCliente.Enabled = Not Me.CBListaObjectos.Checked AndAlso Me.CBCliente.Checked
        End If

    End Sub

    ''' <summary>
    ''' Enter in either list box runs the search, as it does in the text boxes.
    ''' </summary>
    Private Sub CBListaObjectos_KeyDown(sender As Object, e As KeyEventArgs) Handles CBListaObjectos.KeyDown,
                                     CBListaOT.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    ''' <summary>
    ''' Mirror of CBListaObjectos_CheckedChanged for the other list box, so the two are mutually
    ''' exclusive. Unchecking CBListaObjectos here does not re-run that box's logic, because it does
    ''' not have focus.
    ''' </summary>
    Private Sub CBListaOT_CheckedChanged(sender As Object, e As EventArgs) Handles CBListaOT.CheckedChanged

        If Me.CBListaOT.Focused Then
            If Me.CBListaOT.Checked Then Me.CBListaObjectos.Checked = False
            Me.OT.Enabled = Not Me.CBListaOT.Checked
            Me.CodOT.Enabled = Not Me.CBListaOT.Checked
            Me.Objecto.Enabled = Not Me.CBListaOT.Checked
            Me.CodObjecto.Enabled = Not Me.CBListaOT.Checked
            Me.CBCentroCusto.Enabled = Principal.LoginEntidade.CodeText = "" AndAlso Not Me.CBListaOT.Checked
            Me.CentroCusto.Enabled = Not Me.CBListaOT.Checked AndAlso Me.CBCentroCusto.Checked
            Me.CodCentroCusto.Enabled = Not Me.CBListaOT.Checked AndAlso Me.CBCentroCusto.Checked
            Me.CBCliente.Enabled = Principal.LoginEntidade.CodeText = "" AndAlso Not Me.CBListaOT.Checked
            Me.Cliente.Enabled = Not Me.CBListaOT.Checked AndAlso Me.CBCliente.Checked
            Me.CodCliente.Enabled = Not Me.CBListaOT.Checked AndAlso Me.CBCliente.Checked
        End If

    End Sub

    Private Sub ItemAbastecimento_KeyDown(sender As Object, e As KeyEventArgs) Handles ItemAbastecimento.KeyDown,
                                       ItemArtigo.KeyDown,
                                       ItemMaoObra.KeyDown,
                                       ItemOutro.KeyDown,
                                       CBCentroCusto.KeyDown,
                                       CBCliente.KeyDown,
                                       ItemArquivado.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

#End Region

#Region " ComboBox "

    ''' <summary>
    ''' Enter searches and F4 opens the heading picker, matching what F4 does in each code box.
    ''' </summary>
    Private Sub CBRubrica_KeyDown(sender As Object, e As KeyEventArgs) Handles CBRubrica.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        ElseIf e.KeyCode = Keys.F4 Then

            SeleccionarRubrica()

        End If

    End Sub

    ''' <summary>
    ''' Upper-cases each typed character. The string result is converted back to a Char on
    ''' assignment.
    ''' </summary>
    Private Sub CBRubrica_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CBRubrica.KeyPress
        e.KeyChar = e.KeyChar.ToString.ToUpper
    End Sub

    ''' <summary>
    ''' On leaving the combo with typed text and no real heading selected, the text is taken as a
    ''' heading code. A new code is added and CarregarRubrica re-sorts and validates the list; if
    ''' the code survives it is selected at its index plus one, otherwise "&lt;--&gt;" is shown. A
    ''' code already in the list is simply selected.
    ''' </summary>
    Private Sub CBRubrica_LostFocus(sender As Object, e As EventArgs) Handles CBRubrica.LostFocus

        ' Index -1 means no selection and 0 is the blank entry; both mean the text is free input.
        If (Me.CBRubrica.SelectedIndex = -1 Or Me.CBRubrica.SelectedIndex = 0) AndAlso Me.CBRubrica.Text <> "" Then

            If Me.CodRubrica.IndexOf(Me.CBRubrica.Text) = -1 Then

                Me.CodRubrica.Add(Me.CBRubrica.Text)
                CarregarRubrica()

                If Me.CodRubrica.IndexOf(Me.CBRubrica.Text) <> -1 Then
                    Me.CBRubrica.SelectedIndex = Me.CodRubrica.IndexOf(Me.CBRubrica.Text) + 1
                Else
                    Me.CBRubrica.Text = "<-->"
                End If
            Else
                ' Plus one skips the blank item 0.
                Me.CBRubrica.SelectedIndex = Me.CodRubrica.IndexOf(Me.CBRubrica.Text) + 1
            End If

        End If

    End Sub

    Private Sub CBRubrica_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBRubrica.SelectedIndexChanged
        ' Free typing is allowed only with nothing or the blank entry selected. A chosen heading
        ' switches the combo to DropDownList, so its display text cannot be edited away from the
        ' entry in CodRubrica.
        Me.CBRubrica.DropDownStyle = If(Me.CBRubrica.SelectedIndex = -1 Or Me.CBRubrica.SelectedIndex = 0, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
    End Sub

#End Region

#Region " Button "

    ''' <summary>
    ''' Each button handler opens the matching picker, then returns focus to the related input.
    ''' </summary>
    Private Sub CentroCusto_Click(sender As Object, e As EventArgs) Handles CentroCusto.Click
        SeleccionarCentroCusto()
        Me.CodCentroCusto.Focus()
    End Sub

    Private Sub Cliente_Click(sender As Object, e As EventArgs) Handles Cliente.Click
        SeleccionarCliente()
        Me.CodCliente.Focus()
    End Sub

    Private Sub Fornecedor_Click(sender As Object, e As EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        Me.CodFornecedor.Focus()
    End Sub

    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click
        LimparFiltro()
    End Sub

    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        Me.CodObjecto.Focus()
    End Sub

    Private Sub OT_Click(sender As Object, e As EventArgs) Handles OT.Click
        SeleccionarOT()
        Me.CodOT.Focus()
    End Sub

    Private Sub Rubrica_Click(sender As Object, e As EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        Me.CBRubrica.Focus()
    End Sub

    Private Sub TipoDocumento_Click(sender As Object, e As EventArgs) Handles TipoDocumento.Click
        SeleccionarTipoDocumento()
        Me.RefDocumento.Focus()
    End Sub

#End Region

#Region " TextBox "

#Region " Expeditar Dados "

    ''' <summary>
    ''' Selecting all on focus lets a typed code replace the whole entry. Through the TextChanged
    ''' handler, replacing the text also drops the code stored in Tag.
    ''' </summary>
    Private Sub CodCentroCusto_GotFocus(sender As Object, e As EventArgs) Handles CodCentroCusto.GotFocus,
                                                CodCliente.GotFocus,
                                                CodFornecedor.GotFocus,
                                                CodObjecto.GotFocus,
                                                CodOT.GotFocus,
                                                CodTipoDocumento.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub DscDocumento_GotFocus(sender As Object, e As EventArgs) Handles DscDocumento.GotFocus,
                                                DscItemCusto.GotFocus,
                                                Ref01.GotFocus,
                                                Ref02.GotFocus,
                                                RefDocumento.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

#End Region

#Region " Entrada / Saída de Teclas "

    ''' <summary>
    ''' Enter searches and F4 opens the cost centre picker. The other code boxes follow the same
    ''' pattern.
    ''' </summary>
    Private Sub CodCentroCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodCentroCusto.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        ElseIf e.KeyCode = Keys.F4 Then

            SeleccionarCentroCusto()

        End If

    End Sub

    ''' <summary>
    ''' Typing a dot clears the stored code. Without this, a child code typed after "C1", such as
    ''' "C1.2", would still start with Tag "C1", and LostFocus would keep the parent code. With Tag
    ''' empty, LostFocus takes the whole text as the code.
    ''' </summary>
    Private Sub CodCentroCusto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodCentroCusto.KeyPress
        If e.KeyChar = "." Then CodCentroCusto.Tag = ""
    End Sub

    ''' <summary>
    ''' Picks the code to look up. Empty text clears it. A Tag that the text still begins with is
    ''' kept, so the displayed description is not taken as a code. Otherwise the typed text becomes
    ''' the code. CarregarCentroCusto then resolves Tag and rewrites Tag and Text. The other
    ''' LostFocus handlers for code boxes repeat these steps with their own loader.
    ''' </summary>
    Private Sub CodCentroCusto_LostFocus(sender As Object, e As EventArgs) Handles CodCentroCusto.LostFocus

        If Me.CodCentroCusto.Text = "" Then

            Me.CodCentroCusto.Tag = ""

        ElseIf Me.CodCentroCusto.Tag <> "" Then

            If Not Me.CodCentroCusto.Text.StartsWith(Me.CodCentroCusto.Tag) Then Me.CodCentroCusto.Tag = Me.CodCentroCusto.Text

        Else

            Me.CodCentroCusto.Tag = Me.CodCentroCusto.Text

        End If

        CarregarCentroCusto()

    End Sub

    ''' <summary>
    ''' Shared by all code boxes: once the text no longer begins with the stored code, the code is
    ''' dropped, so LostFocus or ProcurarRegistos reads the text as a new code. Example: Tag "C1"
    ''' with text "C1 NAME" edited to "C2" clears Tag. The Carregar routines set Tag before Text, so
    ''' a loaded display text that does not begin with its code clears Tag at once.
    ''' </summary>
    Private Sub CodCentroCusto_TextChanged(sender As Object, e As EventArgs) Handles CodCentroCusto.TextChanged,
                                                                                     CodCliente.TextChanged,
                                                                                     CodFornecedor.TextChanged,
                                                                                     CodObjecto.TextChanged,
                                                                                     CodOT.TextChanged,
                                                                                     CodTipoDocumento.TextChanged
        With DirectCast(sender, TextBox)
            If .Tag IsNot Nothing AndAlso Not .Text.StartsWith(.Tag) Then .Tag = ""
        End With
    End Sub

    Private Sub CodCliente_KeyDown(sender As Object, e As KeyEventArgs) Handles CodCliente.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        ElseIf e.KeyCode = Keys.F4 Then

            SeleccionarCliente()

        End If

    End Sub

    Private Sub CodCliente_LostFocus(sender As Object, e As EventArgs) Handles CodCliente.LostFocus

        If Me.CodCliente.Text = "" Then

            Me.CodCliente.Tag = ""

        ElseIf Me.CodCliente.Tag <> "" Then

            If Not Me.CodCliente.Text.StartsWith(Me.CodCliente.Tag) Then Me.CodCliente.Tag = Me.CodCliente.Text

        Else

            Me.CodCliente.Tag = Me.CodCliente.Text

        End If

        CarregarCliente()

    End Sub

    Private Sub CodFornecedor_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFornecedor.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        ElseIf e.KeyCode = Keys.F4 Then

            SeleccionarFornecedor()

        End If

    End Sub

    Private Sub CodFornecedor_LostFocus(sender As Object, e As EventArgs) Handles CodFornecedor.LostFocus

        If Me.CodFornecedor.Text = "" Then

            Me.CodFornecedor.Tag = ""

        ElseIf Me.CodFornecedor.Tag <> "" Then

            If Not Me.CodFornecedor.Text.StartsWith(Me.CodFornecedor.Tag) Then Me.CodFornecedor.Tag = Me.CodFornecedor.Text

        Else

            Me.CodFornecedor.Tag = Me.CodFornecedor.Text

        End If

        CarregarFornecedor()

    End Sub

    Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        ElseIf e.KeyCode = Keys.F4 Then

            SeleccionarObjecto()

        End If

    End Sub

    Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus

        If Me.CodObjecto.Text = "" Then

            Me.CodObjecto.Tag = ""

        ElseIf Me.CodObjecto.Tag <> "" Then

            If Not Me.CodObjecto.Text.StartsWith(Me.CodObjecto.Tag) Then Me.CodObjecto.Tag = Me.CodObjecto.Text

        Else

            Me.CodObjecto.Tag = Me.CodObjecto.Text

        End If

        CarregarObjecto()

    End Sub

    Private Sub CodOT_KeyDown(sender As Object, e As KeyEventArgs) Handles CodOT.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        ElseIf e.KeyCode = Keys.F4 Then

            SeleccionarOT()

        End If

    End Sub

    Private Sub CodOT_LostFocus(sender As Object, e As EventArgs) Handles CodOT.LostFocus

        If Me.CodOT.Text = "" Then

            Me.CodOT.Tag = ""

        ElseIf Me.CodOT.Tag <> "" Then

            If Not Me.CodOT.Text.StartsWith(Me.CodOT.Tag) Then Me.CodOT.Tag = Me.CodOT.Text

        Else

            Me.CodOT.Tag = Me.CodOT.Text

        End If

        CarregarOT()

    End Sub

    Private Sub CodTipoDocumento_KeyDown(sender As Object, e As KeyEventArgs) Handles CodTipoDocumento.KeyDown

        If e.KeyCode = Keys.Enter Then

            ProcurarRegistos()

        ElseIf e.KeyCode = Keys.F4 Then

            SeleccionarTipoDocumento()

        End If

    End Sub

    ''' <summary>
    ''' The types box has no Tag logic. Its whole text is re-parsed and rewritten by
    ''' ValidarTiposDocumentos, which also relabels the two reference fields.
    ''' </summary>
    Private Sub CodTipoDocumento_LostFocus(sender As Object, e As EventArgs) Handles CodTipoDocumento.LostFocus
        ValidarTiposDocumentos()
    End Sub

    Private Sub DataFim_KeyDown(sender As Object, e As KeyEventArgs) Handles DataFim.KeyDown,
                                                                             DataInicio.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    Private Sub DscDocumento_KeyDown(sender As Object, e As KeyEventArgs) Handles DscDocumento.KeyDown,
                                                                                 DscItemCusto.KeyDown,
                                                                                 Ref01.KeyDown,
                                                                                 Ref02.KeyDown,
                                                                                 RefDocumento.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' A left click removes the selected heading from CodRubrica (at index minus one) and from the
    ''' combo. It then selects the entry now at that position or, if the last one was removed, the
    ''' new last one. Example: items {"", X, Y} with Y (index 2) selected leave {"", X} and select
    ''' 1; with X selected they leave {"", Y} and select 1. With nothing or the blank entry
    ''' selected, it only clears typed text.
    ''' </summary>
    Private Sub LimparRubrica_MouseDown(sender As Object, e As MouseEventArgs) Handles LimparRubrica.MouseDown

        If e.Button = MouseButtons.Left Then

            If Not (Me.CBRubrica.SelectedIndex = -1) And Me.CBRubrica.SelectedIndex <> 0 Then

                Dim Índice As Integer = Me.CBRubrica.SelectedIndex

                Me.CodRubrica.RemoveAt(Me.CBRubrica.SelectedIndex - 1)
                Me.CBRubrica.Items.RemoveAt(Me.CBRubrica.SelectedIndex)

                If Me.CBRubrica.Items.Count >= Índice Then
                    Me.CBRubrica.SelectedIndex = If(Me.CBRubrica.Items.Count = Índice, Índice - 1, Índice)
                Else
                    Me.CBRubrica.SelectedIndex = -1
                End If

            Else
                Me.CBRubrica.Text = ""
            End If

        End If

    End Sub

    ''' <summary>
    ''' Hover feedback only: a hand cursor and a lighter colour while the pointer is over the clear
    ''' label.
    ''' </summary>
    Private Sub LimparRubrica_MouseEnter(sender As Object, e As EventArgs) Handles LimparRubrica.MouseEnter
        Me.Cursor = Cursors.Hand
        Me.LimparRubrica.ForeColor = Color.LightSteelBlue
    End Sub

    Private Sub LimparRubrica_MouseLeave(sender As Object, e As EventArgs) Handles LimparRubrica.MouseLeave
        Me.Cursor = Cursors.Default
        Me.LimparRubrica.ForeColor = Color.Black
    End Sub

#End Region

#Region " Rotinas "

    ''' <summary>
    ''' Sends the code in Tag to the loader, scoped to the login entity's code when one is set and
    ''' to the current user otherwise. It then writes the loader's code back into Tag and its
    ''' upper-cased text into Text, greying the text for an inactive cost centre. Callers must put
    ''' the code in Tag before calling.
    ''' </summary>
    Public Sub CarregarCentroCusto()

        With Me.RegCentroCusto

            .CodCenCusto = CodCentroCusto.Tag

            If Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarCentroCusto(Me.RegCentroCusto, Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarCentroCusto(Me.RegCentroCusto, Principal.Utilizador)
            End If

            Me.CodCentroCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            Me.CodCentroCusto.Tag = .CodCenCusto
            Me.CodCentroCusto.Text = .Texto.ToUpper

        End With

    End Sub

    ''' <summary>
    ''' Same flow as CarregarCentroCusto, for clients and without the inactive colour.
    ''' </summary>
    Public Sub CarregarCliente()

        With Me.RegCliente

            .CodCliente = Me.CodCliente.Tag

            If Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarCliente(Me.RegCliente, Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarCliente(Me.RegCliente, Principal.Utilizador)
            End If

            Me.CodCliente.Tag = .CodCliente
            Me.CodCliente.Text = .Texto.ToUpper

        End With

    End Sub

    ''' <summary>
    ''' The supplier lookup takes no login or user scope.
    ''' </summary>
    Public Sub CarregarFornecedor()

        With Me.RegFornecedor

            .CodFornecedor = Me.CodFornecedor.Tag

            Funções.CarregarFornecedor(Me.RegFornecedor)

            Me.CodFornecedor.Tag = .CodFornecedor
            Me.CodFornecedor.Text = .Texto.ToUpper

        End With

    End Sub

    ''' <summary>
    ''' The loader gets "I" plus the login code when the login entity's Tag is "CenCusto", "E" when
    ''' it is "Cliente", and the user otherwise. These letters match the Cadap.FlgTipEnt values
    ''' ProcurarRegistos uses for cost centres and clients. The text turns grey when the record is
    ''' not active.
    ''' </summary>
    Public Sub CarregarObjecto()

        With Me.RegObjecto

            .CodObjecto = Me.CodObjecto.Tag

            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(Me.RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(Me.RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(Me.RegObjecto, Principal.Utilizador)
            End If

            Me.CodObjecto.Tag = .CodObjecto
            Me.CodObjecto.Text = .Texto.ToUpper
            Me.CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

        End With

    End Sub

    ''' <summary>
    ''' Uses the same scoping rules as CarregarObjecto.
    ''' </summary>
    Public Sub CarregarOT()

        With Me.RegOT

            .CodOT = Me.CodOT.Tag

            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarOT(Me.RegOT, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarOT(Me.RegOT, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarOT(Me.RegOT, Principal.Utilizador)
            End If

            Me.CodOT.Tag = .CodOT
            Me.CodOT.Text = .Texto.ToUpper

        End With

    End Sub

    ''' <summary>
    ''' Rebuilds both lists from the current codes. It sorts them, copies them to an array because
    ''' CodRubrica is cleared and refilled inside the loop, clears the combo and re-adds the blank
    ''' item 0. Each code is then loaded and kept only when RegRubrica.CodRubrica is non-empty
    ''' afterwards. Codes and combo items are added together, so the offset of one holds. Example:
    ''' {"B","A"} becomes {"A","B"}, and a code the loader clears is dropped.
    ''' </summary>
    Public Sub CarregarRubrica()

        ' An upper bound of Count - 1 gives exactly Count slots. An empty list gives a zero-length
        ' array, and the loop does not run.
        Dim CodigoRubrica(CodRubrica.Count - 1) As String

        Me.CodRubrica.Sort()
        Me.CodRubrica.CopyTo(CodigoRubrica)
        Me.CBRubrica.Items.Clear()
        Me.CBRubrica.Items.Add("")
        Me.CodRubrica.Clear()

        For Each Codigo As String In CodigoRubrica

            With Me.RegRubrica

                .CodRubrica = Codigo

                Parametros.CarregarRubrica(Me.RegRubrica, False)

                If .CodRubrica <> "" Then
                    Me.CodRubrica.Add(.CodRubrica)
                    Me.CBRubrica.Items.Add(.Texto.ToUpper)
                End If

            End With

        Next

    End Sub

    ''' <summary>
    ''' Resets every criterion to its initial state. For a login entity of kind "CenCusto" or
    ''' "Cliente", its box is re-checked and that entity's code reloaded, so the filter starts
    ''' limited to it. Otherwise both boxes end unchecked and empty.
    ''' </summary>
    Public Sub LimparFiltro()

        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        Me.TiposDocumentos.Clear()
        Me.CodTipoDocumento.Tag = ""
        Me.CodTipoDocumento.Text = ""

        Me.RefDocumento.Text = ""
        Me.LBRef01.Text = Funções.LoadString("F0087") & ":"
        Me.Ref01.Text = ""
        Me.LBRef02.Text = Funções.LoadString("F0088") & ":"
        Me.Ref02.Text = ""
        Me.DscDocumento.Text = ""
        Me.CodFornecedor.Tag = ""
        Me.CodFornecedor.Text = ""

        Me.DataInicio.DateValue = ""
        Me.DataFim.DateValue = ""
        Me.DscItemCusto.Text = ""

        Me.ItemAbastecimento.Checked = False
        Me.ItemArtigo.Checked = False
        Me.ItemMaoObra.Checked = False
        Me.ItemOutro.Checked = False
        Me.ItemArquivado.Checked = False

        ' Unchecked here by code, a list box skips its handler, so the fields it disabled are
        ' enabled again as unchecking it by hand would.
        If Me.CBListaObjectos.Checked Or Me.CBListaOT.Checked Then
            Me.OT.Enabled = True
            Me.CodOT.Enabled = True
            Me.Objecto.Enabled = True
            Me.CodObjecto.Enabled = True
            Me.CBCentroCusto.Enabled = Principal.LoginEntidade.CodeText = ""
            Me.CentroCusto.Enabled = Me.CBCentroCusto.Checked
            Me.CodCentroCusto.Enabled = Me.CBCentroCusto.Checked
            Me.CBCliente.Enabled = Principal.LoginEntidade.CodeText = ""
            Me.Cliente.Enabled = Me.CBCliente.Checked
            Me.CodCliente.Enabled = Me.CBCliente.Checked
        End If
        Me.CBListaObjectos.Checked = False
        Me.CBListaOT.Checked = False

        Me.CodOT.Tag = ""
        Me.CodOT.Text = ""
        Me.CodObjecto.Tag = ""
        Me.CodObjecto.Text = ""

        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then

            Me.CBCentroCusto.Checked = True
            Me.CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
            CarregarCentroCusto()

        Else

            Me.CBCentroCusto.Checked = False
            ' CarregarCentroCusto may have greyed the text, so the colour is reset along with it.
            Me.CodCentroCusto.ForeColor = SystemColors.WindowText
            Me.CodCentroCusto.Tag = ""
            Me.CodCentroCusto.Text = ""

        End If

        If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then

            Me.CBCliente.Checked = True
            Me.CodCliente.Tag = Principal.LoginEntidade.CodeText
            CarregarCliente()

        Else

            Me.CBCliente.Checked = False
            Me.CodCliente.Tag = ""
            Me.CodCliente.Text = ""

        End If

        ' The blank item 0 is re-added so CodRubrica indexes still sit one behind the combo items.
        Me.CodRubrica.Clear()
        Me.CBRubrica.Items.Clear()
        Me.CBRubrica.Items.Add("")
        Me.CBRubrica.Text = ""

    End Sub

    ''' <summary>
    ''' Validates dates, then rebuilds Condição, extends Principal.CondiçãoImpItemCusto in braced
    ''' field form, and refills Principal.FItemCustoParam, FItemCustoValor and the
    ''' line-per-criterion text FItemCusto. The two lists always grow together, one resource key and
    ''' one value per criterion. Groups open with "AND (" and close with Trim plus ") ". Ends by
    ''' setting DialogResult to OK.
    ''' </summary>
    Public Sub ProcurarRegistos()

        Dim TxtImp As String = String.Empty
        Dim TxtPsq As String = String.Empty

        ' A bad date aborts before anything is reset. Condição and the Principal fields keep the
        ' previous search's values, and the form stays open.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) And Not IsDate(DataInicio.DateValue) Then

            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.DataInicio.Focus()
            Exit Sub

        End If

        If Not String.IsNullOrEmpty(DataFim.DateValue) And Not IsDate(DataFim.DateValue) Then

            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.DataFim.Focus()
            Exit Sub

        End If

        ' When both dates are given the start must not be later than the end; otherwise the end
        ' date is focused.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso Not String.IsNullOrEmpty(DataFim.DateValue) Then

            If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
                MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Me.DataFim.Focus()
                Exit Sub
            End If

        End If

        ' Condição restarts from the login-based filter, and the summary text and both lists are
        ' emptied.
        Me.Condição = FiltroLogin.FiltroLoginItensCusto(True)
        Principal.FItemCustoParam.Clear()
        Principal.FItemCustoValor.Clear()
        Principal.FItemCusto = ""

        ' Re-parses the types box, because Enter can reach here without LostFocus having run. For
        ' codes "FT" and "NC", left unchanged by FixString, the block below adds "AND
        ' (Cadap.CodTipMov = 'FT' OR Cadap.CodTipMov = 'NC') ".
        ValidarTiposDocumentos()

        If Me.TiposDocumentos.Count <> 0 Then

            Me.Condição &= "AND ("
            Principal.CondiçãoImpItemCusto &= "AND ("

            For Each Tipo In Me.TiposDocumentos

                ' The EndsWith("AND (") test leaves out "OR " before the first member only.
                Me.Condição = Me.Condição & If(Me.Condição.EndsWith("AND ("), "", "OR ") & "Cadap.CodTipMov = '" & Funções.FixString(Tipo) & "' "
                Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & If(Principal.CondiçãoImpItemCusto.EndsWith("AND ("), "", "OR ") & "{Cadap.CodTipMov} = '" & Funções.FixString(Tipo) & "' "
                Principal.FItemCustoParam.Add("F0026")
                Principal.FItemCustoValor.Add(Tipo)
                Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0026") & " " & Tipo

            Next

            Me.Condição = Me.Condição.Trim & ") "
            Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto.Trim & ") "

        End If

        ' Text criteria go through ValidarTextoPesquisa for Condição and ValidarTextoImpressão for
        ' the print condition, and through FixString in both cases, before being used with LIKE.
        If Me.RefDocumento.Text <> "" Then

            TxtImp = Funções.ValidarTextoImpressão(Me.RefDocumento.Text)
            TxtPsq = Funções.ValidarTextoPesquisa(Me.RefDocumento.Text)

            Me.Condição = Me.Condição & "AND Cadap.CodRefere LIKE '" & Funções.FixString(TxtPsq) & "' "
            Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & "AND {Cadap.CodRefere} LIKE '" & Funções.FixString(TxtImp) & "' "
            Principal.FItemCustoParam.Add("F0027")
            Principal.FItemCustoValor.Add(Me.RefDocumento.Text)
            Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0027") & " " & Me.RefDocumento.Text

        End If

        If Me.Ref01.Text <> "" Then

            TxtImp = Funções.ValidarTextoImpressão(Me.Ref01.Text)
            TxtPsq = Funções.ValidarTextoPesquisa(Me.Ref01.Text)

            Me.Condição = Me.Condição & "AND Gastos.CodRef01_ LIKE '" & Funções.FixString(TxtPsq) & "' "
            Principal.CondiçãoImpItemCusto &= "AND {Gastos.CodRef01_} LIKE '" & Funções.FixString(TxtImp) & "' "
            Principal.FItemCustoParam.Add("F0028")
            Principal.FItemCustoValor.Add(Me.Ref01.Text)
            Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0028") & " " & Me.Ref01.Text

        End If

        If Me.Ref02.Text <> "" Then


            TxtImp = Funções.ValidarTextoImpressão(Me.Ref02.Text)
            TxtPsq = Funções.ValidarTextoPesquisa(Me.Ref02.Text)

            Me.Condição = Me.Condição & "AND Gastos.CodRef02_ LIKE '" & Funções.FixString(TxtPsq) & "' "
            Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & "AND {Gastos.CodRef02_} LIKE '" & Funções.FixString(TxtImp) & "' "
            Principal.FItemCustoParam.Add("F0029")
            Principal.FItemCustoValor.Add(Me.Ref02.Text)
            Principal.FItemCusto = Principal.FItemCusto & If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0029") & " " & Me.Ref02.Text

        End If

        If Me.DscDocumento.Text <> "" Then

            TxtImp = Funções.ValidarTextoImpressão(Me.DscDocumento.Text)
            TxtPsq = Funções.ValidarTextoPesquisa(Me.DscDocumento.Text)

            Me.Condição = Me.Condição & "AND Gastos.DscGastos LIKE '" & Funções.FixString(TxtPsq) & "' "
            Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & "AND {Gastos.DscGastos} LIKE '" & Funções.FixString(TxtImp) & "' "
            Principal.FItemCustoParam.Add("F0030")
            Principal.FItemCustoValor.Add(Me.DscDocumento.Text)
            Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0030") & " " & Me.DscDocumento.Text

        End If

        ' Normalises Tag when Enter was pressed before LostFocus: typed text with no code becomes
        ' the code, and empty text clears it. CodOT and CodObjecto get the same treatment further
        ' down.
        If String.IsNullOrEmpty(CodFornecedor.Tag) And Not String.IsNullOrEmpty(CodFornecedor.Text) Then
            CodFornecedor.Tag = CodFornecedor.Text
        ElseIf String.IsNullOrEmpty(CodFornecedor.Text) Then
            CodFornecedor.Tag = CodFornecedor.Text
        End If

        If Not String.IsNullOrEmpty(Me.CodFornecedor.Tag) Then

            ' Supplier, OT and object criteria compare the code in Tag exactly, while the summary
            ' shows the box text.
            Me.Condição = Me.Condição & "AND Cadap.CodForNcd = '" & Funções.FixString(Me.CodFornecedor.Tag) & "' "
            Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & "AND {Cadap.CodForNcd} = '" & Funções.FixString(Me.CodFornecedor.Tag) & "' "
            Principal.FItemCustoParam.Add("F0031")
            Principal.FItemCustoValor.Add(Me.CodFornecedor.Text)
            Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0031") & " " & Me.CodFornecedor.Text

        End If

        If Not String.IsNullOrEmpty(DataInicio.DateValue) Then

            ' Condição formats dates with FData and the print condition with FImpData. The end
            ' bound goes through DiaCompleto first.
            Me.Condição = Me.Condição & "AND Cadap.DatAptReg >= " & Funções.FData(Me.DataInicio.DateValue) & " "
            Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & "AND {Cadap.DatAptReg} >= " & Funções.FImpData(Me.DataInicio.DateValue) & " "
            Principal.FItemCustoParam.Add("F0023")
            Principal.FItemCustoValor.Add(DataInicio.DateValue)
            Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0023") & " " & DataInicio.DateValue & " "

        End If

        If Not String.IsNullOrEmpty(DataFim.DateValue) Then

            Me.Condição = Me.Condição & "AND Cadap.DatAptReg <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & " "
            Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & "AND {Cadap.DatAptReg} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & " "

            ' When a start date was also given, its list pair is replaced by one combined entry
            ' whose key holds both keys and the start date separated by newlines, with the end
            ' date as its value. The end text is appended to the start date's summary line, which
            ' already ends with a space.
            If Not String.IsNullOrEmpty(DataInicio.DateValue) Then
                Principal.FItemCustoParam.RemoveAt(Principal.FItemCustoParam.Count - 1)
                Principal.FItemCustoValor.RemoveAt(Principal.FItemCustoValor.Count - 1)
                Principal.FItemCustoParam.Add("F0023" & Environment.NewLine & DataInicio.DateValue & Environment.NewLine & "F0025")
                Principal.FItemCustoValor.Add(DataFim.DateValue)
                Principal.FItemCusto &= Funções.LoadString("F0025") & " " & DataFim.DateValue
            Else
                Principal.FItemCustoParam.Add("F0024")
                Principal.FItemCustoValor.Add(DataFim.DateValue)
                Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0024") & " " & DataFim.DateValue
            End If

        End If

        ' Matches the description against the code and description columns of each register type:
        ' 'O' against CodAptReg/DscAptReg, 'A' and 'M' against CodArtigo/DscArtigo, and 'H'
        ' against CodFunCnr and Funcionario.NomFunCnr.
        If Me.DscItemCusto.Text <> "" Then

            TxtImp = Funções.ValidarTextoImpressão(Me.DscItemCusto.Text)
            TxtPsq = Funções.ValidarTextoPesquisa(Me.DscItemCusto.Text)

            Me.Condição = Me.Condição & "AND ((Cadap.CodTipReg = 'O' AND (Cadap.CodAptReg LIKE '" & Funções.FixString(TxtPsq) & "' OR Cadap.DscAptReg LIKE '" & Funções.FixString(TxtPsq) & "')) OR ((Cadap.CodTipReg = 'A' OR Cadap.CodTipReg = 'M') AND (Cadap.CodArtigo LIKE '" & Funções.FixString(TxtPsq) & "' OR Cadap.DscArtigo LIKE '" & Funções.FixString(TxtPsq) & "')) OR (Cadap.CodTipReg = 'H' AND (Cadap.CodFunCnr LIKE '" & Funções.FixString(TxtPsq) & "' OR Funcionario.NomFunCnr LIKE '" & Funções.FixString(TxtPsq) & "'))) "
            Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & "AND (({Cadap.CodTipReg} = 'O' AND ({Cadap.CodAptReg} LIKE '" & Funções.FixString(TxtImp) & "' OR {Cadap.DscAptReg} LIKE '" & Funções.FixString(TxtImp) & "')) OR (({Cadap.CodTipReg} = 'A' OR {Cadap.CodTipReg} = 'M') AND ({Cadap.CodArtigo} LIKE '" & Funções.FixString(TxtImp) & "' OR {Cadap.DscArtigo} LIKE '" & Funções.FixString(TxtImp) & "')) OR ({Cadap.CodTipReg} = 'H' AND ({Cadap.CodFunCnr} LIKE '" & Funções.FixString(TxtImp) & "' OR {Funcionario.NomFunCnr} LIKE '" & Funções.FixString(TxtImp) & "'))) "
            Principal.FItemCustoParam.Add("F0055")
            Principal.FItemCustoValor.Add(Me.DscItemCusto.Text)
            Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0055") & " " & Me.DscItemCusto.Text

        End If

        ' The four type boxes form one OR group. The first checked box opens "AND (", later ones
        ' add "OR ", and the group closes only if any box was checked. Example: ItemArtigo and
        ' ItemOutro checked give "AND (Cadap.CodTipReg = 'M' OR Cadap.CodTipReg = 'O') ".
        If Me.ItemAbastecimento.Checked Then

            Me.Condição = Me.Condição & "AND (Cadap.CodTipReg = 'A' "
            Principal.CondiçãoImpItemCusto &= "AND ({Cadap.CodTipReg} = 'A' "
            Principal.FItemCustoParam.Add("F0056")
            Principal.FItemCustoValor.Add("")
            Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0056")

        End If

        If Me.ItemArtigo.Checked Then

            Me.Condição = Me.Condição & If(Me.ItemAbastecimento.Checked, "OR ", "AND (") & "Cadap.CodTipReg = 'M' "
            Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & If(Me.ItemAbastecimento.Checked, "OR ", "AND (") & "{Cadap.CodTipReg} = 'M' "
            Principal.FItemCustoParam.Add("F0057")
            Principal.FItemCustoValor.Add("")
            Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0057")

        End If

        If Me.ItemMaoObra.Checked Then

            Me.Condição = Me.Condição & If(Me.ItemAbastecimento.Checked Or Me.ItemArtigo.Checked, "OR ", "AND (") & "Cadap.CodTipReg = 'H' "
            Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & If(Me.ItemAbastecimento.Checked Or Me.ItemArtigo.Checked, "OR ", "AND (") & "{Cadap.CodTipReg} = 'H' "
            Principal.FItemCustoParam.Add("F0058")
            Principal.FItemCustoValor.Add("")
            Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0058")

        End If

        If Me.ItemOutro.Checked Then

            Me.Condição = Me.Condição & If(Me.ItemAbastecimento.Checked Or Me.ItemArtigo.Checked Or Me.ItemMaoObra.Checked, "OR ", "AND (") & "Cadap.CodTipReg = 'O' "
            Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & If(Me.ItemAbastecimento.Checked Or Me.ItemArtigo.Checked Or Me.ItemMaoObra.Checked, "OR ", "AND (") & "{Cadap.CodTipReg} = 'O' "
            Principal.FItemCustoParam.Add("F0059")
            Principal.FItemCustoValor.Add("")
            Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0059")

        End If

        If Me.ItemAbastecimento.Checked Or Me.ItemArtigo.Checked Or Me.ItemMaoObra.Checked Or Me.ItemOutro.Checked Then
            Me.Condição = Me.Condição.Trim & ") "
            Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto.Trim & ") "
        End If

        ' An archived search asks for Gastos.FlgActivo false; otherwise null or true counts as
        ' active. Condição spells the booleans according to MotorBD ("JET" as False/True, "SQL" as
        ' 0/1) and gets no flag clause for any other value. The print condition always uses
        ' False/True with IsNull.
        If Me.ItemArquivado.Checked Then

            If Propriedades.MotorBD = "JET" Then
                Me.Condição &= "AND Gastos.FlgActivo = False "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Me.Condição &= "AND Gastos.FlgActivo = 0 "
            End If

            Principal.CondiçãoImpItemCusto &= "AND {Gastos.FlgActivo} = False "
            Principal.FItemCustoParam.Add("F3693")
            Principal.FItemCustoValor.Add("")
            Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F3693")

        Else

            If Propriedades.MotorBD = "JET" Then
                Me.Condição &= "AND (Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = True) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Me.Condição &= "AND (Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = 1) "
            End If

            Principal.CondiçãoImpItemCusto &= "AND (IsNull({Gastos.FlgActivo}) OR {Gastos.FlgActivo} = True) "

        End If

        If Me.CBListaObjectos.Checked Then

            If Principal.CondiçãoObjecto <> "" Then

                ' The saved object filter's text from "FROM" onward becomes a subquery selecting
                ' Objectos.CodObjeto. CondiçãoObjecto must contain "FROM", since an IndexOf of -1
                ' makes Substring throw.
                Me.Condição &= "AND Cadap.CodObjeto IN (SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") "
                Principal.CondiçãoImpItemCusto &= Principal.CondiçãoImpObjecto & " "

                ' The object parameter pairs are copied only when both lists are non-empty and of
                ' equal length, so FItemCustoParam and FItemCustoValor stay aligned.
                If Principal.FObjectoParam.Count <> 0 And Principal.FObjectoValor.Count <> 0 And Principal.FObjectoParam.Count = Principal.FObjectoValor.Count Then

                    For Indice = 0 To Principal.FObjectoParam.Count - 1
                        Principal.FItemCustoParam.Add(Principal.FObjectoParam(Indice))
                        Principal.FItemCustoValor.Add(Principal.FObjectoValor(Indice))
                    Next

                End If

                Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Principal.FObjecto

            Else

                ' Without a saved object filter, any non-empty object code is required.
                Me.Condição &= "AND Cadap.CodObjeto IS NOT NULL AND Cadap.CodObjeto <> '' "
                Principal.CondiçãoImpItemCusto &= "AND Not IsNull({Cadap.CodObjeto}) AND {Cadap.CodObjeto} <> '' "
                Principal.FItemCustoParam.Add(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1522", "F1084"))
                Principal.FItemCustoValor.Add("")
                Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1522", "F1084"))

            End If

        End If

        If Me.CBListaOT.Checked Then

            If Principal.CondAbrirOT <> "" Then

                ' Substring(3) drops the first three characters of Principal.CondAbrirOT so the
                ' rest can follow WHERE. A fragment shaped like those built here, such as "AND x =
                ' 1", becomes " x = 1". Without a saved filter, any non-empty CodOrdClb is
                ' required.
                Me.Condição &= "AND Cadap.CodOrdClb IN (SELECT Calibra.CodOrdClb FROM ((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN WebOt ON Calibra.CodOrdClb = WebOt.CodOrdClb) WHERE " & Principal.CondAbrirOT.Substring(3) & ") "
                Principal.CondiçãoImpItemCusto &= Principal.CondiçãoImpOT & " "

                If Principal.FOTParam.Count <> 0 And Principal.FOTValor.Count <> 0 And Principal.FOTParam.Count = Principal.FOTValor.Count Then

                    For Indice = 0 To Principal.FOTParam.Count - 1
                        Principal.FItemCustoParam.Add(Principal.FOTParam(Indice))
                        Principal.FItemCustoValor.Add(Principal.FOTValor(Indice))
                    Next

                End If

                Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Principal.FOT

            Else

                Me.Condição &= "AND Cadap.CodOrdClb IS NOT NULL AND Cadap.CodOrdClb <> '' "
                Principal.CondiçãoImpItemCusto &= "AND Not IsNull({Cadap.CodOrdClb}) AND {Cadap.CodOrdClb} <> '' "
                Principal.FItemCustoParam.Add("F1741")
                Principal.FItemCustoValor.Add("")
                Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F1741")

            End If

        End If

        ' The Enabled check ties these filters to the list boxes, whose handlers disable CodOT and
        ' CodObjecto while either list box is checked.
        If Me.CodOT.Enabled Then

            If String.IsNullOrEmpty(CodOT.Tag) And Not String.IsNullOrEmpty(CodOT.Text) Then
                CodOT.Tag = CodOT.Text
            ElseIf String.IsNullOrEmpty(CodOT.Text) Then
                CodOT.Tag = CodOT.Text
            End If

            If Not String.IsNullOrEmpty(Me.CodOT.Tag) Then

                Me.Condição = Me.Condição & "AND Cadap.CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "' "
                Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & "AND {Cadap.CodOrdClb} = '" & Funções.FixString(Me.CodOT.Tag) & "' "
                Principal.FItemCustoParam.Add("F0060")
                Principal.FItemCustoValor.Add(Me.CodOT.Text)
                Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0060") & " " & Me.CodOT.Text

            End If

        End If


        If Me.CodObjecto.Enabled Then

            If String.IsNullOrEmpty(CodObjecto.Tag) And Not String.IsNullOrEmpty(CodObjecto.Text) Then
                CodObjecto.Tag = CodObjecto.Text
            ElseIf String.IsNullOrEmpty(CodObjecto.Text) Then
                CodObjecto.Tag = CodObjecto.Text
            End If

            If Not String.IsNullOrEmpty(Me.CodObjecto.Tag) Then

                Me.Condição = Me.Condição & "AND Cadap.CodObjeto = '" & Funções.FixString(Me.CodObjecto.Tag) & "' "
                Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & "AND {Cadap.CodObjeto} = '" & Funções.FixString(Me.CodObjecto.Tag) & "' "
                ' Uses the same product-dependent key choice as the object button caption in Load.
                Principal.FItemCustoParam.Add(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1534", "F0061"))
                Principal.FItemCustoValor.Add(Me.CodObjecto.Text)
                Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & Me.CodObjecto.Text

            End If

        End If

        ' Cost centre and client criteria apply only when no list box is checked, and they share
        ' one group. SQL's AND binds tighter than OR, so each code applies only to its own entity
        ' type. Example with client "K1" alone: "AND (Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte =
        ' 'K1') ".
        If Not Me.CBListaObjectos.Checked And Not Me.CBListaOT.Checked Then

            If Me.CBCentroCusto.Checked Or Me.CBCliente.Checked Then

                Me.Condição = Me.Condição & "AND ("
                Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & "AND ("

            End If

            If Me.CBCentroCusto.Checked Then

                Me.Condição = Me.Condição & "Cadap.FlgTipEnt = 'I' "
                Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & "{Cadap.FlgTipEnt} = 'I' "

                ' Resolves the cost centre code. Typed text with no Tag is loaded as a code. If
                ' the loader returns no code, or nothing was typed, a "CenCusto" login falls back
                ' to its own code and display text. With a Tag but empty text, the login code is
                ' used, or else the code is cleared.
                If String.IsNullOrEmpty(CodCentroCusto.Tag) Then

                    If Not String.IsNullOrEmpty(CodCentroCusto.Text) Then

                        CodCentroCusto.Tag = CodCentroCusto.Text
                        CarregarCentroCusto()

                        If CodCentroCusto.Tag = "" AndAlso Principal.LoginEntidade.Tag = "CenCusto" AndAlso Principal.LoginEntidade.CodeText <> "" Then
                            CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                            CodCentroCusto.Text = Principal.LoginEntidade.ValueText
                        End If

                    Else

                        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                            CodCentroCusto.Text = Principal.LoginEntidade.ValueText
                        End If

                    End If

                ElseIf CodCentroCusto.Text = String.Empty Or CodCentroCusto.Text = "" Then

                    If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                        CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                        CodCentroCusto.Text = Principal.LoginEntidade.ValueText
                    Else
                        CodCentroCusto.Tag = CodCentroCusto.Text
                    End If

                End If

                If Not String.IsNullOrEmpty(Me.CodCentroCusto.Tag) Then

                    ' Matches the code itself or whatever the ToChildTree pattern built from the
                    ' code plus a dot matches. The print condition uses ToChildTreePrint instead.
                    Me.Condição &= "AND (Cadap.CodCenCst = '" & Funções.FixString(Me.CodCentroCusto.Tag) & "' OR Cadap.CodCenCst LIKE '" & Funções.FixString(CodCentroCusto.Tag & ".").ToChildTree & "') "
                    Principal.CondiçãoImpItemCusto &= "AND ({Cadap.CodCenCst} = '" & Funções.FixString(Me.CodCentroCusto.Tag) & "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(CodCentroCusto.Tag & ".").ToChildTreePrint & "') "
                    Principal.FItemCustoParam.Add("F0062")
                    Principal.FItemCustoValor.Add(Me.CodCentroCusto.Text)
                    Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0062") & " " & Me.CodCentroCusto.Text

                End If

            End If

            If Me.CBCliente.Checked Then

                ' "OR " is prefixed only when the cost centre box has already added its part to
                ' the group.
                Me.Condição = Me.Condição & If(Me.CBCentroCusto.Checked = False, "", "OR ") & "Cadap.FlgTipEnt = 'E' "
                Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto & If(Me.CBCentroCusto.Checked = False, "", "OR ") & "{Cadap.FlgTipEnt} = 'E' "

                If String.IsNullOrEmpty(CodCliente.Tag) Then

                    If Not String.IsNullOrEmpty(CodCliente.Text) Then

                        CodCliente.Tag = CodCliente.Text
                        CarregarCliente()

                        If CodCliente.Tag = "" AndAlso Principal.LoginEntidade.Tag = "Cliente" AndAlso Principal.LoginEntidade.CodeText <> "" Then
                            CodCliente.Tag = Principal.LoginEntidade.CodeText
                            CodCliente.Text = Principal.LoginEntidade.ValueText
                        End If

                    Else

                        If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                            CodCliente.Tag = Principal.LoginEntidade.CodeText
                            CodCliente.Text = Principal.LoginEntidade.ValueText
                        End If

                    End If

                ElseIf String.IsNullOrEmpty(CodCliente.Text) Then

                    If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                        CodCliente.Tag = Principal.LoginEntidade.CodeText
                        CodCliente.Text = Principal.LoginEntidade.ValueText
                    Else
                        CodCliente.Tag = CodCliente.Text
                    End If

                End If

                If Not String.IsNullOrEmpty(Me.CodCliente.Tag) Then

                    Me.Condição &= "AND Cadap.CodCliNte = '" & Funções.FixString(Me.CodCliente.Tag) & "' "
                    Principal.CondiçãoImpItemCusto &= "AND {Cadap.CodCliNte} = '" & Funções.FixString(Me.CodCliente.Tag) & "' "
                    Principal.FItemCustoParam.Add("F0063")
                    Principal.FItemCustoValor.Add(Me.CodCliente.Text)
                    Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0063") & " " & Me.CodCliente.Text

                End If

            End If

            If Me.CBCentroCusto.Checked Or Me.CBCliente.Checked Then
                Me.Condição = Me.Condição.Trim & ") "
                Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto.Trim & ") "
            End If

        End If

        ' Commits a heading code typed in the combo, as CBRubrica_LostFocus does, because Enter in
        ' the combo reaches here without focus leaving it.
        If (CBRubrica.SelectedIndex = -1 Or CBRubrica.SelectedIndex = 0) AndAlso CBRubrica.Text <> "" Then

            If CodRubrica.IndexOf(CBRubrica.Text) = -1 Then

                CodRubrica.Add(CBRubrica.Text)
                CarregarRubrica()

                If CodRubrica.IndexOf(CBRubrica.Text) <> -1 Then
                    CBRubrica.SelectedIndex = CodRubrica.IndexOf(CBRubrica.Text) + 1
                Else
                    CBRubrica.Text = "<-->"
                End If
            Else
                CBRubrica.SelectedIndex = CodRubrica.IndexOf(CBRubrica.Text) + 1
            End If

        End If

        ' Each heading becomes an exact-or-LIKE pair on Cadap.CodConta_ inside one OR group, with
        ' no "OR " before the first.
        If Me.CodRubrica.Count <> 0 Then

            Me.Condição &= "AND ("
            Principal.CondiçãoImpItemCusto &= "AND ("

            For Each RubricaP In Me.CodRubrica

                Me.Condição &= If(Me.Condição.EndsWith("AND ("), "", "OR ") & "(Cadap.CodConta_ = '" & Funções.FixString(RubricaP) & "' OR Cadap.CodConta_ LIKE '" & Funções.FixString(RubricaP & ".").ToChildTree & "') "
                Principal.CondiçãoImpItemCusto &= If(Principal.CondiçãoImpItemCusto.EndsWith("AND ("), "", "OR ") & "({Cadap.CodConta_} = '" & Funções.FixString(RubricaP) & "' OR {Cadap.CodConta_} LIKE '" & Funções.FixString(RubricaP & ".").ToChildTreePrint & "') "
                Principal.FItemCustoParam.Add("F0799")
                Principal.FItemCustoValor.Add(RubricaP)
                Principal.FItemCusto &= If(Principal.FItemCusto = "", "", Environment.NewLine) & Funções.LoadString("F0799") & " " & RubricaP

            Next

            Me.Condição = Me.Condição.Trim & ") "
            Principal.CondiçãoImpItemCusto = Principal.CondiçãoImpItemCusto.Trim & ") "

        End If

        ' With no criteria at all, a single entry keyed "F0065" is recorded, so the summary and
        ' the lists are not left empty.
        If Principal.FItemCusto = "" Then

            Principal.FItemCustoParam.Add("F0065")
            Principal.FItemCustoValor.Add("")
            Principal.FItemCusto = Funções.LoadString("F0065")

        End If

        ' Closes the dialog. The caller then reads Condição and the Principal fields.
        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' Sets the picker's options before each ShowDialog: filter mode, single selection, no
    ''' parametrisation, and the current code as Nível1 when one is stored. On OK the chosen tree
    ''' node's Tag becomes the code, which CarregarCentroCusto then resolves.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()

        With Principal.SelCentrosCusto

            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False

            If Me.CodCentroCusto.Tag <> "" Then .Nível1 = Me.CodCentroCusto.Tag

            If .ShowDialog = DialogResult.OK Then
                Me.CodCentroCusto.Tag = .TVParam.SelectedNode.Tag
                CarregarCentroCusto()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Same flow for clients. The code comes from the text of the first selected list item; with
    ''' MultiCliente False, one item is expected.
    ''' </summary>
    Public Sub SeleccionarCliente()

        With Principal.SelCliente

            .Filtro = True
            .MultiCliente = False
            .Parametrização = False

            If Me.CodCliente.Tag <> "" Then .Item = Me.CodCliente.Tag

            If .ShowDialog = DialogResult.OK Then
                Me.CodCliente.Tag = .LVParam.SelectedItems(0).Text
                CarregarCliente()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Same flow for suppliers, without setting a filter flag.
    ''' </summary>
    Public Sub SeleccionarFornecedor()

        With Principal.SelFornecedor

            .MultiFornecedor = False
            .Parametrização = False

            If Me.CodFornecedor.Tag <> "" Then .Item = Me.CodFornecedor.Tag

            If .ShowDialog = DialogResult.OK Then
                Me.CodFornecedor.Tag = .LVParam.SelectedItems(0).Text
                CarregarFornecedor()
            End If

        End With

    End Sub

    ''' <summary>
    ''' The object and OT pickers are shown without being seeded with the current code.
    ''' </summary>
    Public Sub SeleccionarObjecto()

        With Principal.SelObjectos

            .MultiObjectos = False

            If .ShowDialog = DialogResult.OK Then
                Me.CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarObjecto()
            End If

        End With

    End Sub

    Public Sub SeleccionarOT()

        With Principal.SelTiposTrabalho

            .MultiOTS = False

            If .ShowDialog = DialogResult.OK Then
                Me.CodOT.Tag = .LVParam.SelectedItems(0).Text
                CarregarOT()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Allows several headings, and the current heading seeds Nível1. A picked node already in
    ''' CodRubrica is selected in the combo; others are appended, and NovaRubrica remembers the last
    ''' one appended. If any were appended, CarregarRubrica re-sorts and validates, and that last
    ''' one is selected if it survived. The IndexOf check prevents duplicates, even within one
    ''' selection.
    ''' </summary>
    Public Sub SeleccionarRubrica()

        Dim NovaRubrica As String = String.Empty

        With Principal.SelRubricas

            .MultiRubricas = True
            .Parametrização = False

            ' The And evaluates both comparisons, but the AndAlso guards the index, so CodRubrica
            ' is read only for a real heading.
            If Not (Me.CBRubrica.SelectedIndex = -1) And Me.CBRubrica.SelectedIndex <> 0 AndAlso Me.CodRubrica(Me.CBRubrica.SelectedIndex - 1) <> "" Then
                .Nível1 = Me.CodRubrica(Me.CBRubrica.SelectedIndex - 1)
            End If

            If .ShowDialog = DialogResult.OK Then

                For Each NO As System.Windows.Forms.TreeNode In .TVParam.SelectedNodes
                    If Me.CodRubrica.IndexOf(CStr(NO.Tag)) <> -1 Then
                        Me.CBRubrica.SelectedIndex = Me.CodRubrica.IndexOf(CStr(NO.Tag)) + 1
                    Else
                        Me.CodRubrica.Add(NO.Tag)
                        NovaRubrica = NO.Tag
                    End If
                Next

                If NovaRubrica <> String.Empty Then
                    CarregarRubrica()
                    If Me.CodRubrica.IndexOf(NovaRubrica) <> -1 Then Me.CBRubrica.SelectedIndex = Me.CodRubrica.IndexOf(NovaRubrica) + 1
                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Replaces the list and the text with the picked types joined by "; " and trimmed, for example
    ''' "FT; NC;". ValidarTiposDocumentos checks the codes later.
    ''' </summary>
    Public Sub SeleccionarTipoDocumento()

        With Principal.SelTiposDocumentos

            .Parametrização = False
            .MultiTiposDocumentos = True

            If .ShowDialog = DialogResult.OK Then

                Me.TiposDocumentos.Clear()
                Me.CodTipoDocumento.Text = ""

                For Each Item As ListViewItem In .LVParam.SelectedItems
                    Me.TiposDocumentos.Add(Item.Text)
                    Me.CodTipoDocumento.Text &= Item.Text & "; "
                Next

                Me.CodTipoDocumento.Text = Me.CodTipoDocumento.Text.Trim

            End If

        End With

    End Sub

    ''' <summary>
    ''' Rebuilds TiposDocumentos and the box text from what was typed. Spaces become separators and
    ''' a final ";" is appended, so every token ends with one. Each non-empty token is trimmed,
    ''' loaded, and kept unless its Texto is "&lt;--&gt;", while empty tokens are consumed one
    ''' character at a time. Example: "FT; NC" becomes "FT;;NC;", giving "FT", then the lone ";" is
    ''' removed, then "NC". The box is rewritten in upper case as "FT; NC;". Duplicate codes are
    ''' kept.
    ''' </summary>
    Public Sub ValidarTiposDocumentos()

        Dim Tipo As String = String.Empty
        Dim Txt As String = CodTipoDocumento.Text
        Dim Indice As Integer = 0
        Dim Txt1 As String = String.Empty
        Dim Txt2 As String = String.Empty

        Me.TiposDocumentos.Clear()
        Me.CodTipoDocumento.Text = ""

        With RegTipoDocumento

            Txt = String.Concat(Txt.Replace(" ", ";"), ";")

            Do While Txt.IndexOf(";") <> -1
                If Txt.Substring(0, Txt.IndexOf(";")).Length <> 0 Then

                    Tipo = Txt.Substring(0, Txt.IndexOf(";")).Trim

                    .CodTipoDocumento = Tipo.Trim
                    Parametros.CarregarTipoDocumento(Me.RegTipoDocumento)

                    If .Texto <> "<-->" Then

                        Indice += 1
                        Me.TiposDocumentos.Add(.CodTipoDocumento)

                        ' Exactly one valid type relabels the reference fields with its own
                        ' TxtRef01/TxtRef02, or the defaults where those are blank. A second valid
                        ' type resets both labels to the defaults, so several types always show
                        ' the default labels.
                        If Indice = 1 Then

                            Txt1 = If(.TxtRef01 <> "", String.Concat(.TxtRef01, ":"), Funções.LoadString("F0087") & ":")
                            Txt2 = If(.TxtRef02 <> "", String.Concat(.TxtRef02, ":"), Funções.LoadString("F0088") & ":")

                        Else

                            Txt1 = Funções.LoadString("F0087") & ":"
                            Txt2 = Funções.LoadString("F0088") & ":"

                        End If

                    End If

                    Txt = Txt.Substring(Txt.IndexOf(";") + 1)

                Else
                    Txt = Txt.Remove(0, 1)
                End If
            Loop

            If Indice <> 0 Then

                For I = 0 To Indice - 1
                    Me.CodTipoDocumento.Text = String.Concat(Me.CodTipoDocumento.Text, Me.TiposDocumentos(I).Trim.ToUpper, "; ")
                Next

                Me.CodTipoDocumento.Text = Me.CodTipoDocumento.Text.Trim

            End If

            ' With no valid type, Txt1 and Txt2 stay empty and the default labels are used.
            Me.LBRef01.Text = If(Txt1 <> String.Empty, Txt1, String.Concat(Funções.LoadString("F0087"), ":"))
            Me.LBRef02.Text = If(Txt2 <> String.Empty, Txt2, String.Concat(Funções.LoadString("F0088"), ":"))

        End With

    End Sub

#End Region

End Class
