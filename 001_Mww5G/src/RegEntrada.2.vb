' Records a goods receipt into a warehouse: a header with document type, references, date, time,
' supplier, responsible person and linked orders, plus a list of received lines. Tag selects the
' mode: "AbrirEntrada" loads an existing receipt and can step through the receipts listed in
' MovArmazem.ListView, while "IncluirEntrada" creates a new receipt and starts a blank one after
' each successful Apply. Each code text box keeps its confirmed code in Tag, which LostFocus sets
' and the matching Carregar routine resolves, and TextChanged clears it once the text diverges.
' Changes enable Aplicar only while Alterar is True, and every write action first checks the
' licence with VerificarMATS and an access code.
Imports Microsoft.VisualBasic
Imports System
Imports ObsaRen

Partial Public Class RegEntrada
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keeps the sort column and order between column clicks, so clicking the same column again can
    ''' flip the order.
    ''' </summary>
    Private CSListagem As New ListViewSorter
    Private DscParam As New DscParametros
    ''' <summary>
    ''' Each helper object gets Principal.Produto when the form is constructed.
    ''' </summary>
    Private Encomendas As New Encomendas With {.Produto = Principal.Produto}
    Private Funções As New Functions With {.Produto = Principal.Produto}
    Private Licenciamento As New License With {.Produto = Principal.Produto}
    Private Parametros As New Parametros With {.Produto = Principal.Produto}
    Private Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Codes of the linked orders, in the same order as CBEncomenda.Items from index 1, because
    ''' item 0 is the blank entry. Combo index i maps to CodEncomenda(i - 1); for example, index 2
    ''' maps to CodEncomenda(1).
    ''' </summary>
    Private CodEncomenda As New List(Of String)
    Private RegArtigoEncomenda As New Functions.ArtigoEncomenda
    ''' <summary>
    ''' While False, the TextChanged and DateValueChanged handlers do not enable Aplicar, so code
    ''' that refills the form does not count as a user change.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Reg is the zero-based position in MovArmazem.ListView and TotalReg is the count used as its
    ''' upper bound. Registo shows them as Reg + 1 / TotalReg.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' -1 means no receipt or order is set. CodIntEntrada is the receipt key used in the SQL of
    ''' LimparEncomenda_MouseDown.
    ''' </summary>
    Private CodIntEncomenda As Integer = -1
    Private CodIntEntrada As Integer = -1
    ''' <summary>
    ''' Replaced by Propriedades.Idioma when the form loads.
    ''' </summary>
    Private Idioma As Integer = 2
    ''' <summary>
    ''' Filled in Load from the warehouse code held in Armazem.Tag.
    ''' </summary>
    Private RegArmazem As New Parametros.Armazem
    Private RegEncomenda As New Parametros.Encomenda
    Private RegResponsavel As New Parametros.Funcionario
    Private RegTipoDocumento As New Parametros.TipoDocumento

    Public Sub New()
        '
        ' O Windows Forms Designer necessita desta chamada.
        '
        InitializeComponent()

        ' The images are added under the keys "0" and "1", so list items can refer to them by key.
        Dim Images As ImageList = Me.ImageList

        With Images
            .Images.Add("0", My.Resources.RegArtigo)
            .Images.Add("1", My.Resources.RegArtigoBloq)
        End With

    End Sub

    Private Sub Abrir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        AbrirArtigo()
    End Sub

    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        ' For an opened receipt, Aplicar is disabled only when the save works, so a failed save
        ' leaves the changes marked as pending.
        If Tag = "AbrirEntrada" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                    If GravarEntrada() Then Aplicar.Enabled = False
                End If
            End If
        End If
        ' For a new receipt, a successful save clears the form and creates the next receipt, so
        ' the user can keep entering receipts without closing the dialog.
        If Tag = "IncluirEntrada" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                    If GravarEntrada() Then
                        ' Turned off so that clearing the boxes below does not re-enable Aplicar
                        ' through TextChanged.
                        Alterar = False

                        ' The Tag is cleared before the loader runs, so the loader finds no
                        ' confirmed code.
                        CodTipoDocumento.Tag = ""
                        CarregarTipoDocumento()
                        RefDocumento.Text = ""
                        Ref01.Text = ""
                        Ref02.Text = ""
                        DscDocumento.Text = ""
                        CodFornecedor.Tag = ""
                        CarregarFornecedor()

                        ' The order link is reset and the blank entry is added again at index 0,
                        ' which keeps the index - 1 offset between the combo and CodEncomenda.
                        CodIntEncomenda = -1
                        CodEncomenda.Clear()
                        CBEncomenda.Items.Clear()
                        CBEncomenda.Items.Add("")

                        CodResponsavel.Tag = ""
                        CarregarResponsavel()

                        ' Each total keeps its number in Tag and the version formatted by
                        ' ToDecimal in Text.
                        Valor.Tag = 0
                        Valor.Text = ToDecimal(0)
                        ValorIVA.Tag = 0
                        ValorIVA.Text = ToDecimal(0)
                        ValorTotal.Tag = 0
                        ValorTotal.Text = ToDecimal(0)

                        LVArtigos.Items.Clear()

                        ' If the next receipt cannot be created, DialogResult is set to Cancel,
                        ' which closes the dialog.
                        If Not IncluirEntrada() Then DialogResult = Windows.Forms.DialogResult.Cancel

                        ' A new receipt starts as not consolidated, which leaves CBEncomenda
                        ' editable in CBEncomenda_SelectedIndexChanged.
                        EntradaConsolidada = False

                        CodTipoDocumento.Focus()
                        Aplicar.Enabled = False
                        ' Re-enabled only after Aplicar was disabled, so the reset itself leaves
                        ' nothing pending.
                        Alterar = True
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub Armazem_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Valor.Paint, ValorIVA.Paint, ValorTotal.Paint, LBArmazem.Paint, Armazem.Paint
        ' sender is used late-bound, so each handled control must expose Width and Height.
        ' Subtracting 1 keeps the right and bottom edges of the border inside the control.
        Dim rec As New Rectangle(0, 0, CInt(sender.width - 1), CInt(sender.height - 1))
        e.Graphics.DrawRectangle(Pens.CadetBlue, rec)
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        If Tag = "AbrirEntrada" Then DialogResult = Windows.Forms.DialogResult.Cancel

        ' A new receipt is dropped through ApagarEntrada. If that fails, DialogResult None keeps
        ' the form open.
        If Tag = "IncluirEntrada" Then
            If ApagarEntrada() Then
                DialogResult = Windows.Forms.DialogResult.Cancel
            Else
                DialogResult = Windows.Forms.DialogResult.None
            End If
        End If

    End Sub

    Private Sub CBEncomenda_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CBEncomenda.KeyDown
        ' F4 opens the order selection, as it does for the other code boxes.
        If e.KeyCode = Keys.F4 Then SeleccionarEncomenda()
    End Sub

    Private Sub CBEncomenda_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CBEncomenda.KeyPress
        ' Typed characters are made upper case so that the text matches the codes kept in
        ' CodEncomenda, because IndexOf compares case-sensitively.
        e.KeyChar = CType(e.KeyChar.ToString.ToUpper, Char)
    End Sub

    Private Sub CBEncomenda_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBEncomenda.LostFocus
        ' Acts only on typed text, not on an entry chosen from the list (index -1 or the blank
        ' index 0).
        If (CBEncomenda.SelectedIndex = -1 Or CBEncomenda.SelectedIndex = 0) AndAlso CBEncomenda.Text <> "" Then
            ' A new code is added before CarregarEncomenda runs. If the code is still in the list
            ' afterwards, its entry is selected; for example, with CodEncomenda {"E1"}, typing
            ' "E2" selects index 2. Otherwise the text shows "<-->".
            If CodEncomenda.IndexOf(CBEncomenda.Text) = -1 Then
                CodEncomenda.Add(CBEncomenda.Text)
                CarregarEncomenda(CBEncomenda.Text)
                If CodEncomenda.IndexOf(CBEncomenda.Text) <> -1 Then
                    CBEncomenda.SelectedIndex = CodEncomenda.IndexOf(CBEncomenda.Text) + 1
                Else
                    CBEncomenda.Text = "<-->"
                End If
            Else
                ' The code is already linked, so its existing entry is selected.
                CBEncomenda.SelectedIndex = CodEncomenda.IndexOf(CBEncomenda.Text) + 1
            End If
        End If
    End Sub

    Private Sub CBEncomenda_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBEncomenda.SelectedIndexChanged
        ' With no order chosen, the combo stays typeable unless the receipt is consolidated.
        ' Choosing an order locks the combo to list-only and moves focus to the lines.
        If CBEncomenda.SelectedIndex = -1 Or CBEncomenda.SelectedIndex = 0 Then
            If EntradaConsolidada Then
                CBEncomenda.DropDownStyle = ComboBoxStyle.DropDownList
            Else
                CBEncomenda.DropDownStyle = ComboBoxStyle.DropDown
            End If
        Else
            CBEncomenda.DropDownStyle = ComboBoxStyle.DropDownList
            LVArtigos.Select() : LVArtigos.Focus()
        End If
    End Sub

    Private Sub CMListagem_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' Reopens the menu at the mouse pointer.
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodFornecedor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.GotFocus, CodTipoDocumento.GotFocus, RefDocumento.GotFocus, Ref01.GotFocus, Ref02.GotFocus, DscDocumento.GotFocus, Hora.GotFocus, CodResponsavel.GotFocus
        ' Every handled control is cast to TextBox. Selecting all the text lets typing replace the
        ' whole value.
        With CType(sender, TextBox) : .SelectAll() : End With
    End Sub

    Private Sub CodFornecedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarFornecedor()
    End Sub

    Private Sub CodFornecedor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.LostFocus
        ' Tag holds the confirmed code. Empty text clears it, and Tag is kept while Text still
        ' starts with it. For example, Tag "F01" with Text "F01 X" stays "F01", while Text "F02"
        ' makes Tag "F02". CarregarFornecedor then resolves the code.
        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        Else
            If CodFornecedor.Tag <> "" Then
                If Not CodFornecedor.Text.StartsWith(CStr(CodFornecedor.Tag)) Then CodFornecedor.Tag = CodFornecedor.Text
            Else
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        End If
        CarregarFornecedor()
    End Sub

    Private Sub CodFornecedor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.TextChanged, CodTipoDocumento.TextChanged, CodResponsavel.TextChanged
        ' Edits made while Alterar is False (during resets) leave Aplicar unchanged.
        If Alterar Then Aplicar.Enabled = True
        With CType(sender, TextBox)
            ' Clears the confirmed code as soon as the text no longer starts with it, so LostFocus
            ' takes the edited text as the new code.
            If .Tag IsNot Nothing AndAlso Not .Text.StartsWith(CStr(.Tag)) Then .Tag = ""
        End With
    End Sub

    Private Sub CodResponsavel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodResponsavel.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarResponsavel()
    End Sub

    Private Sub CodResponsavel_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodResponsavel.LostFocus
        ' Keeps Tag by the same rule as CodFornecedor_LostFocus, then resolves it with
        ' CarregarResponsavel.
        If CodResponsavel.Text = "" Then
            CodResponsavel.Tag = ""
        Else
            If CodResponsavel.Tag <> "" Then
                If Not CodResponsavel.Text.StartsWith(CStr(CodResponsavel.Tag)) Then CodResponsavel.Tag = CodResponsavel.Text
            Else
                CodResponsavel.Tag = CodResponsavel.Text
            End If
        End If
        CarregarResponsavel()
    End Sub

    Private Sub CodTipoDocumento_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodTipoDocumento.KeyDown
        If e.KeyCode = Keys.F4 Then
            Call SeleccionarTIpoDocumento()
            ' Focus moves on to RefDocumento only when a document type was actually chosen.
            If CodTipoDocumento.Tag <> "" Then RefDocumento.Focus()
        End If
    End Sub

    Private Sub CodTipoDocumento_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoDocumento.LostFocus
        ' Keeps Tag by the same rule as CodFornecedor_LostFocus, then resolves it with
        ' CarregarTipoDocumento.
        If CodTipoDocumento.Text = "" Then
            CodTipoDocumento.Tag = ""
        Else
            If CodTipoDocumento.Tag <> "" Then
                If Not CodTipoDocumento.Text.StartsWith(CStr(CodTipoDocumento.Tag)) Then CodTipoDocumento.Tag = CodTipoDocumento.Text
            Else
                CodTipoDocumento.Tag = CodTipoDocumento.Text
            End If
        End If
        CarregarTipoDocumento()
    End Sub

    Private Sub Consolidar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Consolidar.Click, ConsolidarMenuItem.Click
        If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                ' The header must pass ValidarDados before the lines are consolidated.
                If ValidarDados() Then ConsolidarArtigos()
            End If
        End If
    End Sub

    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub Devolver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Devolver.Click, DevolverMenuItem.Click
        If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
            ' Returns are guarded by their own access code, MAT016, where the other line actions
            ' use MAT005.
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT016", True) Then DevolverArtigo()
        End If
    End Sub

    Private Sub DscDocumento_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DscDocumento.TextChanged, Hora.TextChanged, Ref01.TextChanged, Ref02.TextChanged, RefDocumento.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub Encomenda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Encomenda.Click
        SeleccionarEncomenda()
        ' Focus goes to the combo only while it is typeable, that is, while no order is chosen.
        If CBEncomenda.DropDownStyle = ComboBoxStyle.DropDown Then CBEncomenda.Focus()
    End Sub

    Private Sub Excluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then ExcluirArtigo()
        End If
    End Sub

    Private Sub Fornecedor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        ' Moving focus to the code box means its LostFocus handling runs when the user leaves it.
        CodFornecedor.Focus()
    End Sub

    Private Sub Imprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        ImprimirEntrada()
    End Sub

    Private Sub Incluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then IncluirArtigo()
        End If
    End Sub

    Private Sub RegEntrada_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only when FechadoPeloUtilizador returns True; the handling then mirrors Cancelar_Click.
        If FechadoPeloUtilizador(Me, e) Then
            If Tag = "AbrirEntrada" Then DialogResult = Windows.Forms.DialogResult.Cancel

            If Tag = "IncluirEntrada" Then
                If ApagarEntrada() Then
                    DialogResult = Windows.Forms.DialogResult.Cancel
                Else
                    DialogResult = Windows.Forms.DialogResult.None
                End If
            End If
        End If
    End Sub

    Private Sub RegEntrada_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Carregar parâmetros do Armazem
        RegArmazem.CodArmazem = CStr(Armazem.Tag)
        Parametros.CarregarArmazem(RegArmazem, Principal.Utilizador, True)
        ' A warehouse with no currency falls back to the global currency, or else to the
        ' configured unit, with a rate of 1.
        If RegArmazem.CodMoeda = "" Then
            If Principal.MoedaGlobal <> "" Then
                RegArmazem.CodMoeda = Principal.MoedaGlobal
            Else
                RegArmazem.CodMoeda = Propriedades.UnidadeMonetária
            End If
            RegArmazem.VlrMoeda = 1
        End If

        Idioma = Propriedades.Idioma

        With Funções

            ' The title F1979 is replaced by F1980 for new receipts further down.
            Text = .LoadString("F1979")

            LBArmazem.Text = .LoadString("F1943")

            TipoDocumento.Text = .LoadString("F0009")
            LBRefDocumento.Text = .LoadString("F0008") & ":"
            LBData.Text = .LoadString("F0984") & ":"
            LBRef01.Text = .LoadString("F0087") & ":"
            LBRef02.Text = .LoadString("F0088") & ":"
            LBDscDocumento.Text = .LoadString("F0137") & ":"
            Fornecedor.Text = .LoadString("F0013")
            Encomenda.Text = .LoadString("F2688")
            Responsavel.Text = .LoadString("F0908")

            LBValor.Text = .LoadString("F0103") & ":"
            LBValorIVA.Text = .LoadString("F0092") & ":"
            LBValorTotal.Text = .LoadString("F0100").ToUpper & ":"
            LBArtigos.Text = .LoadString("F0431")

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")

            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ConsolidarMenuItem.Text = .LoadString("F1986")
            DevolverMenuItem.Text = .LoadString("F2116")
            ImprimirMenuItem.Text = .LoadString("F0074")

        End With

        With ToolTip
            .SetToolTip(Incluir, Funções.LoadString("F0047"))
            .SetToolTip(Abrir, Funções.LoadString("F0086"))
            .SetToolTip(Excluir, Funções.LoadString("F0089"))
            .SetToolTip(Consolidar, Funções.LoadString("F1986"))
            .SetToolTip(Devolver, Funções.LoadString("F2116"))
            .SetToolTip(Imprimir, Funções.LoadString("F0074"))
        End With


        ' Nine columns, at indices 0 to 8. LVArtigos_ColumnClick relies on this order: index 1
        ' sorts as a date, and indices 0, 5, 7 and 8 sort as numbers.
        With LVArtigos
            .Clear()

            .View = View.Details
            .Columns.Add(Funções.LoadString("F0102"), 50, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0104"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2688"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0045"), 160, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3373"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0117"), 50, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0118"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0672"), 100, HorizontalAlignment.Right)

            ' Ordenar ListView por ordem ascendente
            CSListagem.SortColumn = 0
            ' The initial sort is by column 0, compared as a number.
            CSListagem.Data = False
            CSListagem.Numeric = True
            CSListagem.Order = SortOrder.Ascending
            .ListViewItemSorter = CSListagem
            .Sort()

        End With

        ListView = LVArtigos

        ' Aplicar is disabled after AbrirEntrada so that loading the receipt does not count as a
        ' change.
        If Tag = "AbrirEntrada" Then
            AbrirEntrada()

            LVArtigos.Select() : Aplicar.Enabled = False
        End If

        If Tag = "IncluirEntrada" Then
            Text = Funções.LoadString("F1980")
            ' The navigation buttons and the record counter are hidden for a new receipt.
            MoveFirst.Visible = False : MoveLast.Visible = False
            MoveNext.Visible = False : MovePrevious.Visible = False
            Registo.Visible = False

            ' If the receipt cannot be created, DialogResult is set to Cancel, which closes the
            ' dialog.
            If Not IncluirEntrada() Then
                DialogResult = Windows.Forms.DialogResult.Cancel
            End If

            EntradaConsolidada = False

            ' The date is written in Propriedades.DateFormat and the time in 24-hour HH:mm form.
            Data.DateValue = CStr(Now.Date.ToString(Propriedades.DateFormat))
            Hora.Text = Now.ToString("HH:mm")

            DscDocumento.Text = Funções.LoadString("F1979")

            CodIntEncomenda = -1
            CodEncomenda.Clear()
            ' The combo starts with only the blank entry at index 0.
            CBEncomenda.Items.Clear() : CBEncomenda.Items.Add("")

            Valor.Tag = 0
            Valor.Text = ToDecimal(0)
            ValorIVA.Tag = 0
            ValorIVA.Text = ToDecimal(0)
            ValorTotal.Tag = 0
            ValorTotal.Text = ToDecimal(0)

            ' Alterar is True during Load, so the defaults above enabled Aplicar through
            ' TextChanged. Disabling it here leaves a fresh receipt with no pending change.
            CodTipoDocumento.Select() : Aplicar.Enabled = False
        End If

    End Sub

    Private Sub LimparEncomenda_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LimparEncomenda.MouseDown
        ' A left click takes the order chosen in CBEncomenda out of this receipt, with the lines
        ' received against it. With no order chosen only the typed text is cleared.
        If e.Button <> MouseButtons.Left Then Exit Sub
        If CBEncomenda.SelectedIndex = -1 Or CBEncomenda.SelectedIndex = 0 Then
            CBEncomenda.Text = ""
            Exit Sub
        End If
        If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
            If MsgBox(Funções.LoadString("F3636"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                ' Uses the same index - 1 offset between the combo and CodEncomenda.
                RegEncomenda.CodEncomenda = CodEncomenda(CBEncomenda.SelectedIndex - 1)
                Parametros.CarregarEncomenda(RegEncomenda)
                Dim Consolidadas As Boolean = False
                ' Lines already consolidated into stock cannot be removed (as in ExcluirArtigo).
                Using DS As DataSet = Funções.BDSelect("SELECT FlgCnsLid FROM Movimentos WHERE UltEntrda = " & CodIntEntrada & " AND UltRqcEnc = " & RegEncomenda.CodIntEncomenda)
                    If DS.Tables.Count <> 0 Then Consolidadas = DS.Tables(0).Rows.Cast(Of DataRow).Any(Function(R) Not R.IsNull("FlgCnsLid") AndAlso CBool(R("FlgCnsLid")))
                End Using
                If Consolidadas Then
                    MsgBox(Funções.LoadString("F2053"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                ElseIf Funções.BDDelete("DELETE FROM EntradasEnc WHERE UltEntrda = " & CodIntEntrada & " AND UltRqcEnc = " & RegEncomenda.CodIntEncomenda) Then
                    Funções.BDDelete("DELETE FROM Movimentos WHERE UltEntrda = " & CodIntEntrada & " AND UltRqcEnc = " & RegEncomenda.CodIntEncomenda)
                    ' The choice stays on the same position, or on the new last order.
                    Dim Indice As Integer = CBEncomenda.SelectedIndex
                    CodEncomenda.RemoveAt(Indice - 1)
                    CBEncomenda.Items.RemoveAt(Indice)
                    ' For example, with items {"", A, B, C}, removing C at index 3 leaves {"", A,
                    ' B}, and Min(3, 2) selects B. Removing B at index 2 instead selects C. With
                    ' no orders left the selection is -1, and SelectedIndexChanged then makes the
                    ' combo typeable again.
                    CBEncomenda.SelectedIndex = If(CodEncomenda.Count = 0, -1, Math.Min(Indice, CBEncomenda.Items.Count - 1))
                    ' The remaining lines are numbered again from 01, in their order.
                    LerArtigos()
                    ' Lines are ordered by their numeric text, with non-numeric text counting as
                    ' 0, and only lines whose number changes are updated; Item.Tag holds the
                    ' UltMovMto key. For example, 01, 03 and 04 become 01, 02 and 03.
                    Dim Numero As Integer = 0
                    Dim ListaParam(0) As Functions.Param
                    For Each Item As ListViewItem In LVArtigos.Items.Cast(Of ListViewItem).OrderBy(Function(X) If(IsNumeric(X.Text), CInt(X.Text), 0)).ToList
                        Numero += 1
                        If Item.Text <> Numero.ToString("00") Then
                            ListaParam(0).Campo = "ItmMovMto"
                            ListaParam(0).Tipo = DbType.Double
                            ListaParam(0).Valor = Numero
                            If Funções.BDActualizar("Movimentos", ListaParam, "UltMovMto = " & Item.Tag) Then Item.Text = Numero.ToString("00")
                        End If
                    Next
                    ' Costs, column widths and the order's state are refreshed after the removal,
                    ' and Aplicar is enabled.
                    CalcularCustoArtigos()
                    Funções.RedimListView(LVArtigos)
                    Encomendas.ActualizarRecepcaoEncomenda(RegEncomenda.CodIntEncomenda, Principal.Utilizador.CodFuncionario)
                    Main.ActualizarEncomenda(RegEncomenda.CodIntEncomenda)
                    Aplicar.Enabled = True
                End If
            End If
        End If
        ' The supplier can be changed again once no order is linked.
        Fornecedor.Enabled = (CodEncomenda.Count = 0)
        CodFornecedor.Enabled = (CodEncomenda.Count = 0)
        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub

    Private Sub LimparEncomenda_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimparEncomenda.MouseEnter
        ' The label behaves like a link.
        Cursor = Cursors.Hand
        LimparEncomenda.ForeColor = Color.LightSteelBlue
    End Sub

    Private Sub LimparEncomenda_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimparEncomenda.MouseLeave
        Cursor = Cursors.Default
        LimparEncomenda.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Columns as LerArtigos fills them: line number, quantity, cost and value compare as numbers,
    ''' the date as a date, the rest as text. The same column again flips the order.
    ''' </summary>
    Private Sub LVArtigos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVArtigos.ColumnClick
        ' Both flags are set again on every click, so settings from the previous column do not
        ' carry over.
        CSListagem.Data = (e.Column = 1)
        CSListagem.Numeric = (e.Column = 0 Or e.Column = 5 Or e.Column = 7 Or e.Column = 8)
        If e.Column = CSListagem.SortColumn Then
            CSListagem.Order = If(CSListagem.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSListagem.SortColumn = e.Column
            CSListagem.Order = SortOrder.Ascending
        End If
        ' The sorter is assigned again before Sort so that the new flags apply.
        LVArtigos.ListViewItemSorter = CSListagem
        LVArtigos.Sort()
    End Sub

    Private Sub LVArtigos_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVArtigos.DoubleClick
        ' Double-clicking empty space does nothing.
        If LVArtigos.SelectedItems.Count <> 0 Then AbrirArtigo()
    End Sub

    ''' <summary>
    ''' The Move buttons step through the receipts of MovArmazem.ListView, whose Tag holds the
    ''' receipt key. Unsaved changes are first offered for saving (Yes saves and moves only if the
    ''' save works, No drops them, Cancel stays); at either end the buttons only beep.
    ''' </summary>
    Private Function MudarRegisto(NovoReg As Integer) As Boolean
        ' Rejects the current record and any target outside 0 to TotalReg - 1. For example, with
        ' TotalReg 5 and Reg 4, MoveNext asks for 5 and only beeps.
        If NovoReg = Reg OrElse NovoReg < 0 OrElse NovoReg > TotalReg - 1 Then
            Beep()
            Return False
        End If
        If Aplicar.Enabled Then
            Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Return False
                Case MsgBoxResult.No
                    Aplicar.Enabled = False
                Case MsgBoxResult.Yes
                    ' AndAlso stops at the first failure among licence, access and save. In that
                    ' case the form stays on the current receipt.
                    If Not (Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) AndAlso GravarEntrada()) Then Return False
                    Aplicar.Enabled = False
            End Select
        End If
        Reg = NovoReg
        ' The selection in the list follows the move, and the item Tag gives the key that
        ' LerEntrada reads.
        With MovArmazem.ListView
            .Items(Reg).Selected = True
            .Items(Reg).Focused = True
            .Items(Reg).EnsureVisible()
            CodIntEntrada = CInt(.Items(Reg).Tag)
        End With
        LerEntrada()
        ' Disabled after LerEntrada because refilling the boxes fires TextChanged. Registo then
        ' shows, for example, "1 / 5" for Reg 0.
        Aplicar.Enabled = False
        Registo.Text = CStr(Reg + 1) & " / " & TotalReg
        Return True
    End Function

    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        MudarRegisto(0)
    End Sub

    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        ' With TotalReg 0 the target is -1, so the button only beeps.
        MudarRegisto(TotalReg - 1)
    End Sub

    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        MudarRegisto(Reg + 1)
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        MudarRegisto(Reg - 1)
    End Sub

    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Enter triggers OK: with the line list focused it opens the selected line instead.
        If LVArtigos.Focused Then
            If LVArtigos.SelectedItems.Count <> 0 Then AbrirArtigo()
            Exit Sub
        End If
        ' Moving focus to OK first settles the code boxes through their LostFocus.
        OK.Focus()
        If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
            ' An opened receipt is saved only when something changed; a new one always, as its
            ' header holds only the key until then.
            If Tag = "AbrirEntrada" AndAlso Not Aplicar.Enabled Then
                DialogResult = Windows.Forms.DialogResult.OK
            ElseIf Tag = "AbrirEntrada" Or Tag = "IncluirEntrada" Then
                ' DialogResult is OK only if the save works; otherwise the form stays open.
                If GravarEntrada() Then DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub Responsavel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Responsavel.Click
        SeleccionarResponsavel()
        ' Moving focus to the code box means its LostFocus handling runs when the user leaves it.
        CodResponsavel.Focus()
    End Sub

    Private Sub TipoDocumento_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TipoDocumento.Click
        SeleccionarTIpoDocumento()
        ' Moving focus to the code box means its LostFocus handling runs when the user leaves it.
        CodTipoDocumento.Focus()
    End Sub

End Class
