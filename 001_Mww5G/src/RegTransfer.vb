' Edits a single stock transfer: a header row in Transferencias keyed by CodIntTransferencia
' (UltTrfcia), plus the 'T' movement lines in Movimentos that belong to it. The form's Tag picks
' the mode. "AbrirTransferencia" loads the transfer selected in MovArmazem.ListView and can step
' through that list. "IncluirTransferencia" inserts a bare header row at once and deletes it again
' if the user cancels. Aplicar.Enabled is the unsaved-changes flag, and Alterar stops programmatic
' field fills from raising it. Saving updates the header, restamps the movement lines with the
' header's date and origin warehouse, then mirrors the result into MovArmazem.ListView.
Option Explicit On

Imports System.ComponentModel
Imports ObsaRen
Imports WindowsControl

Public Class RegTransfer
    ''' <summary>
    ''' Public and shared, so it can be set without a reference to this form instance. This form
    ''' only reads it after a RegTransferArtigo dialog closes: a True value enables Aplicar and is
    ''' then reset to False.
    ''' </summary>
    Public Shared RegAlterado As Boolean = False
    ''' <summary>
    ''' Assigned LVArtigos in RegTransfer_Load before any transfer is read, so shared access to the
    ''' article list points at this form's grid.
    ''' </summary>
    Public Shared ListView As ListView

    ''' <summary>
    ''' The same sorter instance is configured in Load, retuned per column in LVArtigos_ColumnClick,
    ''' and re-attached at the end of LerArtigos.
    ''' </summary>
    Private ReadOnly CSListagem As New ListViewSorter
    Private ReadOnly DscParam As New DscParametros
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New ObsaRen.License With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Zero-based index of the current transfer inside MovArmazem.ListView. The Move* handlers step
    ''' it, and GravarTransferencia uses it to find the row to refresh.
    ''' </summary>
    Private Reg As Integer = 0
    ''' <summary>
    ''' Item count of MovArmazem.ListView, captured once in AbrirTransferencia. Registo shows Reg +
    ''' 1 over this, so index 2 of 5 items reads "3 / 5".
    ''' </summary>
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' While False, the TextChanged and DateValueChanged handlers leave Aplicar alone.
    ''' LerTransferencia and the reset block in Aplicar_Click clear it while they write fields from
    ''' code.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Stays -1 until AbrirTransferencia, a Move* handler or IncluirTransferencia sets it. Every
    ''' header and movement query filters on this value.
    ''' </summary>
    Private CodIntTransferencia As Integer = -1
    ''' <summary>
    ''' Language index passed to DscParam to pick the article description column. RegTransfer_Load
    ''' replaces the initial 2 with Propriedades.Idioma.
    ''' </summary>
    Private Idioma As Integer = 2

    ''' <summary>
    ''' Loaded from the header's FlgCnsLid in LerTransferencia. It greys every article line and
    ''' picks image 1 for the row written back to MovArmazem.ListView.
    ''' </summary>
    Private TransferenciaConsolidada As Boolean
    ''' <summary>
    ''' Filled by Parametros.CarregarArmazem from CodArmazem.Tag. Its Texto is reused as the
    ''' warehouse column text when the transfer is written back to MovArmazem.ListView.
    ''' </summary>
    Private RegArmazem As New ObsaRen.Parametros.Armazem
    Private RegFuncionario As New ObsaRen.Parametros.Funcionario
    Private RegTipoDocumento As New ObsaRen.Parametros.TipoDocumento

    ''' <summary>
    ''' Images are added in order, so key "0" sits at index 0 and key "1" at index 1. The code uses
    ''' ImageIndex 0 for normal lines and 1 for consolidated ones.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        With ImageList
            .Images.Add("0", My.Resources.RegArtigo)
            .Images.Add("1", My.Resources.RegArtigoBloq)
        End With
    End Sub

    ''' <summary>
    ''' Runs the same logic as Cancelar_Click, but only when FechadoPeloUtilizador(Me, e) returns
    ''' True.
    ''' </summary>
    Private Sub RegTransfer_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            If CStr(Tag) = "AbrirTransferencia" Then
                ' Re-reading the stored header first throws away unsaved edits. The following
                ' restamp then writes the stored date, not the edited one, onto the movement
                ' lines.
                If Aplicar.Enabled Then Call LerTransferencia()
                GravarTransferenciaArtigos()
                Me.DialogResult = DialogResult.Cancel
            End If
            If CStr(Tag) = "IncluirTransferencia" Then
                ' In include mode the placeholder header row made at load is deleted. If the user
                ' declines the confirmation, DialogResult is set to None instead of Cancel.
                If ApagarTransferencia() Then
                    Me.DialogResult = DialogResult.Cancel
                Else
                    Me.DialogResult = DialogResult.None
                End If
            End If
        End If
    End Sub

    Private Sub RegTransfer_Load(sender As Object, e As EventArgs) Handles Me.Load

        Idioma = Propriedades.Idioma

        With Funções
            Text = .LoadString("F2090")
            GBArmazens.Text = .LoadString("F1941")
            LBArzOrigem.Text = .LoadString("F0978")
            Armazem.Text = .LoadString("F1704")
            TipoDocumento.Text = .LoadString("F0009")
            LBRefDocumento.Text = .LoadString("F0008") & ":"
            LBData.Text = .LoadString("F0984") & ":"
            LBRef01.Text = .LoadString("F0087") & ":"
            LBRef02.Text = .LoadString("F0088") & ":"
            LBDscDocumento.Text = .LoadString("F0137") & ":"
            Funcionario.Text = .LoadString("F0908")
            LBArtigos.Text = .LoadString("F0431")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
        End With

        With ToolTip
            .SetToolTip(Incluir, Funções.LoadString("F0047"))
            .SetToolTip(Abrir, Funções.LoadString("F0086"))
            .SetToolTip(Excluir, Funções.LoadString("F0089"))
        End With

        ' The column order here must match the order in which LerArtigos adds subitems: item
        ' number, article, two lot columns, quantity, unit, unit cost, and total.
        ' LVArtigos_ColumnClick also assumes these indexes.
        With LVArtigos
            .Clear()

            .View = View.Details

            .Columns.Add(Funções.LoadString("F0102"), 50, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0045"), 180, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3401"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3402"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0117"), 50, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0118"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0672"), 100, HorizontalAlignment.Right)

            ' Starts with a numeric ascending sort on column 0, the two-digit item number. Data =
            ' False means no column is compared as a date.
            CSListagem.SortColumn = 0
            CSListagem.Data = False
            CSListagem.Numeric = True
            CSListagem.Order = SortOrder.Ascending

            .ListViewItemSorter = CSListagem
            .Sort()
        End With

        ListView = LVArtigos
        ' Open mode. AbrirTransferencia reads SelectedItems(0) of MovArmazem.ListView, so that
        ' list must have a selection before this form loads.
        If CStr(Tag) = "AbrirTransferencia" Then
            Call AbrirTransferencia()
            Call LVArtigos.Select()
            ' Starts with Aplicar disabled, so only later user edits mark the transfer dirty.
            Aplicar.Enabled = False
        End If

        If CStr(Tag) = "IncluirTransferencia" Then
            Text = Funções.LoadString("F2091")
            ' The navigation controls are hidden because a transfer being created has no position
            ' in MovArmazem.ListView to step from.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' Inserts the placeholder header row that every later save updates. If the insert
            ' fails, DialogResult is set to Cancel.
            If Not IncluirTransferencia() Then
                Me.DialogResult = DialogResult.Cancel
            End If

            TransferenciaConsolidada = False
            ' Writing the default date and time fires the change handlers while Alterar is True,
            ' which enables Aplicar. That is why Aplicar is disabled again as the last step.
            Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            Hora.Text = Now.ToString("HH:mm")
            CodArmazem.Select()
            Aplicar.Enabled = False
        End If
    End Sub

    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        Call AbrirArtigo()
    End Sub

    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Aplicar.Click
        If CStr(Tag) = "AbrirTransferencia" Then
            ' Both modes need the licence check and the "MAT007" access check to pass before
            ' anything is saved.
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) Then
                If GravarTransferencia() Then Aplicar.Enabled = False
            End If
        End If

        If CStr(Tag) = "IncluirTransferencia" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) Then
                If GravarTransferencia() Then
                    ' After a successful save in include mode, the form is reset for another
                    ' transfer. Alterar is False during the reset so clearing fields does not mark
                    ' it dirty, and each lookup is reloaded from an empty code.
                    Alterar = False
                    CodArmazem.Tag = ""
                    Call CarregarArmazem()
                    CodTipoDocumento.Tag = ""
                    Call CarregarTipoDocumento()
                    RefDocumento.Text = ""
                    Ref01.Text = ""
                    Ref02.Text = ""
                    DscDocumento.Text = ""
                    CodFuncionario.Tag = ""
                    Call CarregarFuncionario()
                    LVArtigos.Items.Clear()

                    ' A new placeholder header row is inserted, and CodIntTransferencia moves to
                    ' the new code. The saved transfer stays in the database and in
                    ' MovArmazem.ListView.
                    If Not IncluirTransferencia() Then Me.DialogResult = DialogResult.Cancel

                    TransferenciaConsolidada = False
                    CodArmazem.Focus()
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
    End Sub

    Private Sub Armazem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Armazem.Click
        Call SeleccionarArmazem()
        CodArmazem.Focus()
    End Sub

    Private Sub ArmazemOrigem_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles LBArzOrigem.Paint,
        ArmazemOrigem.Paint

        ' sender is used late-bound, so this handler serves both labels. The width and height are
        ' reduced by 1 so the right and bottom edges of the border fall inside the control.
        Dim R As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, R)
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        If CStr(Tag) = "AbrirTransferencia" Then
            ' Same order as in FormClosing: discard unsaved header edits, then restamp the lines
            ' with the stored values.
            If Aplicar.Enabled Then Call LerTransferencia()
            Call GravarTransferenciaArtigos()
            Me.DialogResult = DialogResult.Cancel
        End If
        If CStr(Tag) = "IncluirTransferencia" Then
            If ApagarTransferencia() Then
                Me.DialogResult = DialogResult.Cancel
            Else
                Me.DialogResult = DialogResult.None
            End If
        End If
    End Sub

    Private Sub CMListagem_Opening(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' NoRato is Static, so it keeps its value between calls. It is True only while the nested
        ' Show call is running.
        If NoRato Then Exit Sub
        NoRato = True
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodArmazem_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodArmazem.GotFocus, CodFuncionario.GotFocus, CodTipoDocumento.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodArmazem_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodArmazem.KeyDown
        If (e.KeyCode = Keys.F4) Then SeleccionarArmazem()
    End Sub

    ''' <summary>
    ''' Tag holds the resolved code and Text holds the displayed text. If the text still starts with
    ''' the tag, the code is kept. Otherwise the typed text becomes the new code, for example Tag
    ''' "A01" with Text "B02" gives Tag "B02". CarregarArmazem then rewrites both.
    ''' </summary>
    Private Sub CodArmazem_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodArmazem.LostFocus
        If CodArmazem.Text = "" Then
            CodArmazem.Tag = ""
        Else
            ' A Nothing tag compares equal to "" here, so it takes the Else branch and uses the
            ' typed text.
            If CodArmazem.Tag <> "" Then
                If Not CodArmazem.Text.StartsWith(CStr(CodArmazem.Tag)) Then
                    CodArmazem.Tag = CodArmazem.Text
                End If
            Else
                CodArmazem.Tag = CodArmazem.Text
            End If
        End If
        CarregarArmazem()
    End Sub

    ''' <summary>
    ''' Shared by the three code boxes. Once the typed text no longer begins with the stored code,
    ''' the tag is cleared so that LostFocus takes the text as the code. An empty tag is a prefix of
    ''' any text, so it stays empty.
    ''' </summary>
    Private Sub CodArmazem_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CodArmazem.TextChanged, CodFuncionario.TextChanged, CodTipoDocumento.TextChanged
        If Alterar Then Aplicar.Enabled = True
        Dim txtTxtBox As TextBox = CType(sender, TextBox)
        If Not txtTxtBox.Tag Is Nothing Then
            If Not txtTxtBox.Text.StartsWith(CStr(txtTxtBox.Tag)) Then txtTxtBox.Tag = ""
        End If
    End Sub

    Private Sub CodFuncionario_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodFuncionario.KeyDown
        If (e.KeyCode = Keys.F4) Then SeleccionarFuncionario()
    End Sub

    ''' <summary>
    ''' Same tag and text rules as CodArmazem_LostFocus, applied to the employee code.
    ''' </summary>
    Private Sub CodFuncionario_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodFuncionario.LostFocus
        If CodFuncionario.Text = "" Then
            CodFuncionario.Tag = ""
        Else
            If CodFuncionario.Tag <> "" Then
                If Not CodFuncionario.Text.StartsWith(CStr(CodFuncionario.Tag)) Then
                    CodFuncionario.Tag = CodFuncionario.Text
                End If
            Else
                CodFuncionario.Tag = CodFuncionario.Text
            End If
        End If
        CarregarFuncionario()
    End Sub

    Private Sub CodTipoDocumento_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CodTipoDocumento.KeyDown
        If (e.KeyCode = Keys.F4) Then SeleccionarTipoDocumento()
    End Sub

    ''' <summary>
    ''' Same tag and text rules as CodArmazem_LostFocus, applied to the document type code.
    ''' </summary>
    Private Sub CodTipoDocumento_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodTipoDocumento.LostFocus
        If CodTipoDocumento.Text = "" Then
            CodTipoDocumento.Tag = ""
        Else
            If CodTipoDocumento.Tag <> "" Then
                If Not CodTipoDocumento.Text.StartsWith(CStr(CodTipoDocumento.Tag)) Then
                    CodTipoDocumento.Tag = CodTipoDocumento.Text
                End If
            Else
                CodTipoDocumento.Tag = CodTipoDocumento.Text
            End If
        End If
        CarregarTipoDocumento()
    End Sub

    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub Excluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        ' Removing a line deletes its Movimentos row immediately, so it is gated by the same
        ' licence and access checks as saving.
        If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) Then
            ExcluirArtigo()
        End If
    End Sub

    Private Sub Funcionario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Funcionario.Click
        SeleccionarFuncionario()
        CodFuncionario.Focus()
    End Sub

    Private Sub Incluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        ' Adding a line opens a RegTransferArtigo dialog for this transfer, behind the same
        ' licence and access checks.
        If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) Then
            IncluirArtigo()
        End If
    End Sub

    Private Sub LVArtigos_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles LVArtigos.ColumnClick
        ' Chooses numeric or text comparison for each column, following the layout built in Load.
        ' Data is False everywhere, so no column is compared as a date.
        Select Case e.Column
            Case 0
                CSListagem.Data = False
                CSListagem.Numeric = True
            Case 1
                CSListagem.Data = False
                CSListagem.Numeric = False
            Case 2
                CSListagem.Data = False
                CSListagem.Numeric = False
            Case 3
                CSListagem.Data = False
                CSListagem.Numeric = False
            Case 4
                CSListagem.Data = False
                CSListagem.Numeric = True
            Case 5
                CSListagem.Data = False
                CSListagem.Numeric = False
            Case 6
                CSListagem.Data = False
                CSListagem.Numeric = True
            Case 7
                CSListagem.Data = False
                CSListagem.Numeric = True
        End Select

        ' Clicking the current sort column flips its order; clicking any other column sorts it
        ' ascending. For example, clicking column 4 twice gives a numeric ascending sort, then a
        ' descending one.
        If e.Column = CSListagem.SortColumn Then
            CSListagem.Order = CType(IIf(CSListagem.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending), SortOrder)
        Else
            CSListagem.SortColumn = e.Column
            CSListagem.Order = SortOrder.Ascending
        End If

        LVArtigos.ListViewItemSorter = CSListagem
        LVArtigos.Sort()
    End Sub

    Private Sub LVArtigos_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LVArtigos.DoubleClick
        If LVArtigos.SelectedItems.Count = 0 Then Exit Sub
        Call AbrirArtigo()
    End Sub

    ''' <summary>
    ''' Moves to the first transfer in MovArmazem.ListView. When there are unsaved changes, Yes
    ''' saves and moves only if the save succeeds. No drops the changes, because LerTransferencia
    ''' overwrites the fields. Cancel stays on the current transfer. Already being at index 0 just
    ''' beeps.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim Continuar As Boolean = True
        Dim Resposta As MsgBoxResult
        Dim ItmLView As ListViewItem

        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.DefaultButton1 Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Continuar = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Continuar = True
                ElseIf Resposta = MsgBoxResult.Yes Then
                    Continuar = False
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) Then
                        If GravarTransferencia() Then
                            Aplicar.Enabled = False
                            Continuar = True
                        End If
                    End If
                End If
            End If
            If Continuar Then
                Reg = 0
                ' Selecting the item in MovArmazem.ListView keeps that list in step with this
                ' form. The item's Tag supplies the transfer code that LerTransferencia reads.
                With MovArmazem.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    ItmLView = .Items(Reg)
                End With

                CodIntTransferencia = CInt(ItmLView.Tag)

                Call LerTransferencia()

                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same save-prompt flow as MoveFirst_Click, with TotalReg - 1 as the target index. Already
    ''' being on the last item beeps.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim Continuar As Boolean = True
        Dim Resposta As MsgBoxResult
        Dim ItmLView As ListViewItem

        If Reg <> (TotalReg - 1) Then
            If Aplicar.Enabled Then
                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.DefaultButton1 Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Continuar = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Continuar = True
                ElseIf Resposta = MsgBoxResult.Yes Then
                    Continuar = False
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) Then
                        If GravarTransferencia() Then
                            Aplicar.Enabled = False
                            Continuar = True
                        End If
                    End If
                End If
            End If
            If Continuar Then
                Reg = TotalReg - 1
                With MovArmazem.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    ItmLView = .Items(Reg)
                End With

                CodIntTransferencia = CInt(ItmLView.Tag)

                Call LerTransferencia()
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as MoveFirst_Click. The guard against TotalReg - 1 keeps Reg + 1 in range; with 5
    ''' items, Reg 4 beeps instead of moving.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim Continuar As Boolean = True
        Dim Resposta As MsgBoxResult
        Dim ItmLView As ListViewItem

        If Reg <> (TotalReg - 1) Then
            If Aplicar.Enabled Then
                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.DefaultButton1 Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Continuar = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Continuar = True
                ElseIf Resposta = MsgBoxResult.Yes Then
                    Continuar = False
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) Then
                        If GravarTransferencia() Then
                            Aplicar.Enabled = False
                            Continuar = True
                        End If
                    End If
                End If
            End If

            If Continuar Then
                Reg += 1
                With MovArmazem.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    ItmLView = .Items(Reg)
                End With

                CodIntTransferencia = CInt(ItmLView.Tag)

                Call LerTransferencia()
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as MoveFirst_Click. The guard against 0 keeps Reg - 1 from going negative.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim Continuar As Boolean = True
        Dim Resposta As MsgBoxResult
        Dim ItmLView As ListViewItem

        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Resposta = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.DefaultButton1 Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Resposta = MsgBoxResult.Cancel Then
                    Continuar = False
                ElseIf Resposta = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Continuar = True
                ElseIf Resposta = MsgBoxResult.Yes Then
                    Continuar = False
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) Then
                        If GravarTransferencia() Then
                            Aplicar.Enabled = False
                            Continuar = True
                        End If
                    End If
                End If
            End If

            If Continuar Then
                Reg -= 1
                With MovArmazem.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    ItmLView = .Items(Reg)
                End With

                CodIntTransferencia = CInt(ItmLView.Tag)

                Call LerTransferencia()
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' While the article list has focus, OK opens the selected line instead of saving and
        ' closing.
        If LVArtigos.Focused Then
            If LVArtigos.SelectedItems.Count <> 0 Then Call AbrirArtigo()
        Else
            ' Moving focus to OK makes the control being edited lose focus. Its LostFocus handler
            ' then resolves a typed code before ValidarDados runs.
            OK.Focus()
            If CStr(Tag) = "AbrirTransferencia" Then
                If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) Then
                    ' In open mode, a clean transfer closes with OK without saving. A dirty one
                    ' closes only if GravarTransferencia succeeds.
                    If Aplicar.Enabled Then
                        If GravarTransferencia() Then Me.DialogResult = DialogResult.OK
                    Else
                        Me.DialogResult = DialogResult.OK
                    End If
                End If
            End If

            If CStr(Tag) = "IncluirTransferencia" Then
                If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT007", True) Then
                    ' In include mode, the placeholder row is always saved before closing, because
                    ' ValidarDados must accept the entered fields.
                    If GravarTransferencia() Then
                        Me.DialogResult = DialogResult.OK
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub RefDocumento_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles RefDocumento.GotFocus, _
         Hora.GotFocus, Ref01.GotFocus, Ref02.GotFocus, DscDocumento.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub RefDocumento_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RefDocumento.TextChanged, _
         Hora.TextChanged, Ref01.TextChanged, Ref02.TextChanged, DscDocumento.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub TipoDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDocumento.Click
        Call SeleccionarTipoDocumento()
        CodTipoDocumento.Focus()
    End Sub

    ''' <summary>
    ''' Passes the transfer code, the origin warehouse (ArmazemOrigem.Tag) and the destination
    ''' (CodArmazem.Tag) to a modal RegTransferArtigo dialog. Afterwards, any change that dialog
    ''' flagged through RegAlterado is turned into the Aplicar dirty state.
    ''' </summary>
    Public Sub AbrirArtigo()
        Dim Frm As RegTransferArtigo

        If LVArtigos.SelectedItems.Count <> 0 Then
            Frm = New RegTransferArtigo With {
                .Tag = "AbrirTransferArtigo",
                .CodIntTransferencia = Me.CodIntTransferencia,
                .Armazem = CStr(Me.ArmazemOrigem.Tag),
                .ArmazemDestino = CStr(Me.CodArmazem.Tag)
                }

            Frm.ShowDialog()

            If RegAlterado Then
                Aplicar.Enabled = True
                RegAlterado = False
            End If

            LVArtigos.Select()
            LVArtigos.Focus()
        Else
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    ''' <summary>
    ''' Precondition: MovArmazem.ListView must have at least one selected item. Its index and Tag
    ''' set Reg and CodIntTransferencia, and TotalReg is captured here for the Move* handlers.
    ''' </summary>
    Public Sub AbrirTransferencia()
        Dim ItmLView As ListViewItem

        With MovArmazem.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

            CodIntTransferencia = CInt(.SelectedItems(0).Tag)

            Call LerTransferencia()
            ItmLView = Nothing
        End With
    End Sub

    ''' <summary>
    ''' Returns True only when the header row is deleted. With unsaved changes, the user is asked
    ''' first: declining returns False with nothing deleted, while confirming also deletes this
    ''' transfer's 'T' movement lines when the grid shows any. With Aplicar disabled, there is no
    ''' prompt and only the header row is deleted.
    ''' </summary>
    Public Function ApagarTransferencia() As Boolean
        If Aplicar.Enabled Then
            If MsgBox(Funções.LoadString("F1299"),
                   MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question,
                   Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                If LVArtigos.Items.Count <> 0 Then
                    If Funções.BDDelete("DELETE FROM Movimentos WHERE CodMovMto = 'T' AND UltTrfcia = " & CStr(CodIntTransferencia)) Then
                        LVArtigos.Items.Clear()
                    End If
                End If
            Else
                Return False
            End If
        End If

        If Funções.BDDelete("DELETE FROM Transferencias WHERE UltTrfcia = " & CStr(CodIntTransferencia)) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The code to look up goes in through CodArmazem.Tag. After Parametros.CarregarArmazem runs,
    ''' the normalised code from RegArmazem is stored back into the tag, and the upper-cased Texto
    ''' is shown.
    ''' </summary>
    Public Sub CarregarArmazem()
        With RegArmazem
            .CodArmazem = DirectCast(CodArmazem.Tag, String)
            Call Parametros.CarregarArmazem(RegArmazem, Principal.Utilizador, False)
            CodArmazem.Tag = .CodArmazem
            CodArmazem.Text = .Texto.ToUpper()
        End With
    End Sub

    Public Sub CarregarFuncionario()
        With RegFuncionario
            .CodFuncionario = DirectCast(CodFuncionario.Tag, String)

            ' The lookup depends on the logged-in entity. "CenCusto" with a code passes "I" and
            ' that code, "Cliente" with a code passes "E" and that code, and anything else falls
            ' back to a lookup by the current user.
            If CStr(Principal.LoginEntidade.Tag) = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Call Parametros.CarregarFuncionario(RegFuncionario, "I", Principal.LoginEntidade.CodeText)
            ElseIf CStr(Principal.LoginEntidade.Tag) = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Call Parametros.CarregarFuncionario(RegFuncionario, "E", Principal.LoginEntidade.CodeText)
            Else
                Call Parametros.CarregarFuncionario(RegFuncionario, Principal.Utilizador)
            End If

            CodFuncionario.Tag = .CodFuncionario
            CodFuncionario.Text = .Texto
            ' Inactive employees are shown in grey only for the three listed product codes.
            ' Otherwise the default text colour is used.
            CodFuncionario.ForeColor = CType(IIf(.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.ControlText), Color)
        End With
    End Sub

    Public Sub CarregarTipoDocumento()
        With RegTipoDocumento
            .CodTipoDocumento = DirectCast(CodTipoDocumento.Tag, String)
            Call Parametros.CarregarTipoDocumento(RegTipoDocumento)
            CodTipoDocumento.Tag = .CodTipoDocumento
            ' The box shows the upper-cased code, unless the lookup Texto is exactly "<-->", in
            ' which case that text is shown. ValidarDados rejects "<-->".
            CodTipoDocumento.Text = CStr(IIf(.Texto = "<-->", .Texto.ToUpper(), .CodTipoDocumento.ToUpper()))

            ' The reference labels use the document type's own captions when it defines them, and
            ' fall back to the default localised captions otherwise.
            LBRef01.Text = CStr(IIf(.TxtRef01 <> "", .TxtRef01 & ":", Funções.LoadString("F0087") & ":"))
            LBRef02.Text = CStr(IIf(.TxtRef02 <> "", .TxtRef02 & ":", Funções.LoadString("F0088") & ":"))
        End With
    End Sub

    ''' <summary>
    ''' Deletes the selected line's Movimentos row, using the UltMovMto held in its Tag, before
    ''' removing it from the grid. Selection stays at the same index, or moves to the new last row.
    ''' For example, deleting index 2 of 3 items selects index 1.
    ''' </summary>
    Public Sub ExcluirArtigo()
        Dim Index As Integer

        With LVArtigos
            If .SelectedItems.Count <> 0 Then
                If MsgBox(Funções.LoadString("F1097") & " " & CStr(.SelectedItems(0).SubItems(1).Text) & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    If Funções.BDDelete("DELETE FROM Movimentos WHERE UltMovMto = " & CStr(.SelectedItems(0).Tag)) Then
                        Index = .SelectedItems(0).Index
                        .Items.RemoveAt(Index)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= Index Then Index = .Items.Count - 1
                            .Items(Index).Selected = True
                            .Items(Index).Focused = True
                        End If
                        ' The header is marked dirty so that closing or saving restamps the
                        ' remaining lines.
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    Public Function GravarTransferencia() As Boolean
        Dim Campos(9) As Functions.Param

        ' Nothing is written unless every check in ValidarDados passes. A validation failure
        ' returns False before the wait cursor is set.
        If ValidarDados() Then
            Cursor = Cursors.WaitCursor

            Campos(0).Campo = "CodArz01_"
            Campos(0).Tipo = DbType.String
            Campos(0).Valor = ArmazemOrigem.Tag

            Campos(1).Campo = "CodArz02_"
            Campos(1).Tipo = DbType.String
            Campos(1).Valor = CodArmazem.Tag

            Campos(2).Campo = "CodTrfcia"
            Campos(2).Tipo = DbType.String
            ' The transfer code joins the type text and the reference with a hyphen; type "GT" and
            ' reference "15" give "GT-15". The list item text built below uses the same format.
            Campos(2).Valor = CodTipoDocumento.Text.Trim() & "-" & RefDocumento.Text.Trim()

            Campos(3).Campo = "CodTipMov"
            Campos(3).Tipo = DbType.String
            Campos(3).Valor = CodTipoDocumento.Tag

            Campos(4).Campo = "DocTrfcia"
            Campos(4).Tipo = DbType.String
            Campos(4).Valor = RefDocumento.Text

            Campos(5).Campo = "CodRef01_"
            Campos(5).Tipo = DbType.String
            Campos(5).Valor = Ref01.Text

            Campos(6).Campo = "CodRef02_"
            Campos(6).Tipo = DbType.String
            Campos(6).Valor = Ref02.Text

            Campos(7).Campo = "DatTrfcia"
            Campos(7).Tipo = DbType.DateTime
            ' The date and the time text are joined into one string and sent as a DateTime.
            ' ValidarDados has already checked that this string parses.
            Campos(7).Valor = Data.DateValue & " " & Hora.Text

            Campos(8).Campo = "DscTrfcia"
            Campos(8).Tipo = DbType.String
            Campos(8).Valor = DscDocumento.Text

            Campos(9).Campo = "CodFunCnr"
            Campos(9).Tipo = DbType.String
            Campos(9).Valor = CodFuncionario.Tag

            ' Updates the row created by IncluirTransferencia or read by LerTransferencia,
            ' matching on UltTrfcia. Movement lines are restamped only after the header update
            ' succeeds.
            If Funções.BDActualizar("Transferencias", Campos, "UltTrfcia = " & CStr(CodIntTransferencia)) Then
                Call GravarTransferenciaArtigos()
                If CStr(Tag) = "AbrirTransferencia" Then
                    ' Open mode rewrites the MovArmazem.ListView row at index Reg, which
                    ' AbrirTransferencia or a Move* handler positioned, so that list matches the
                    ' saved header.
                    With MovArmazem.ListView.Items(Reg)
                        .Text = CodTipoDocumento.Text.Trim() & "-" & RefDocumento.Text.Trim()
                        .SubItems(1).Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm")
                        .SubItems(2).Text = CStr(IIf(RegArmazem.Texto <> "", RegArmazem.Texto, ""))
                        .SubItems(3).Text = CStr(IIf(RegFuncionario.Texto <> "", RegFuncionario.Texto, ""))
                        .SubItems(4).Text = DscDocumento.Text.Trim()
                        .ForeColor = CType(IIf(TransferenciaConsolidada, Color.Gray, SystemColors.ControlText), Color)
                        .ImageIndex = CInt(IIf(TransferenciaConsolidada, 1, 0))
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If

                If CStr(Tag) = "IncluirTransferencia" Then
                    ' Include mode adds a new MovArmazem.ListView row. Its Tag holds the transfer
                    ' code, which the Move* handlers and AbrirTransferencia read back with CInt.
                    Dim Itm As New ListViewItem With {
                        .Tag = CodIntTransferencia,
                        .Text = CodTipoDocumento.Text.Trim() & "-" & RefDocumento.Text.Trim()
                        }

                    With Itm
                        With .SubItems
                            .Add(CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm"))
                            .Add(CStr(IIf(RegArmazem.Texto <> "", RegArmazem.Texto, "")))
                            .Add(CStr(IIf(RegFuncionario.Texto <> "", RegFuncionario.Texto, "")))
                            .Add(DscDocumento.Text.Trim())
                        End With

                        .ForeColor = SystemColors.ControlText
                        .ImageIndex = 0
                    End With

                    Itm = MovArmazem.ListView.Items.Add(Itm)

                    If Not Itm Is Nothing Then
                        Itm.Selected = True
                        Itm.Focused = True
                        Itm.EnsureVisible()
                    End If

                    ' Extends MovArmazem's print condition with this transfer. The first clause
                    ' starts with "AND" and later ones with "OR", so two saves give "AND
                    ' {Transferencias.UltTrfcia} = 12 OR {Transferencias.UltTrfcia} = 13 ".
                    MovArmazem.CondImprimir &= CStr(IIf(MovArmazem.CondImprimir = "", "AND ", "OR ")) & "{Transferencias.UltTrfcia} = " & CStr(CodIntTransferencia) & " "
                    ' Adds one line per saved transfer to FiltroMovArmazem: the code, followed by
                    ' " - " and the description when one is entered.
                    MovArmazem.FiltroMovArmazem &= CStr(IIf(MovArmazem.FiltroMovArmazem = "", "", Environment.NewLine)) & CodTipoDocumento.Text.Trim() & "-" & RefDocumento.Text.Trim() & CStr(IIf(DscDocumento.Text.Trim() <> "", " - " & DscDocumento.Text.Trim(), ""))
                End If

                Cursor = Cursors.Default

                Return True
            Else
                ' The cursor is restored on this failure path as well as on success.
                Cursor = Cursors.Default
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Public Sub GravarTransferenciaArtigos()
        ' Runs only when the grid has lines, the date parses, and the stored header is not
        ' consolidated. The consolidated check queries the database rather than using
        ' TransferenciaConsolidada.
        If LVArtigos.Items.Count <> 0 AndAlso IsDate(Data.DateValue) AndAlso Not VerificarTransferenciaConsolidada() Then
            Dim Campos(1) As Functions.Param

            Campos(0).Campo = "DatMovMto"
            Campos(0).Tipo = DbType.DateTime
            Campos(0).Valor = Data.DateValue & " " & Hora.Text

            Campos(1).Campo = "CodArmaze"
            Campos(1).Tipo = DbType.String
            Campos(1).Valor = ArmazemOrigem.Tag

            ' Every 'T' line of this transfer that has an item number gets the header's date and
            ' time and the origin warehouse code.
            Funções.BDActualizar("Movimentos", Campos, "CodMovMto = 'T' AND UltTrfcia = " & CStr(CodIntTransferencia) & " AND ItmMovMto IS NOT NULL")
        End If
    End Sub

    ''' <summary>
    ''' Same as AbrirArtigo but in the dialog's include mode, so no grid selection is needed.
    ''' </summary>
    Public Sub IncluirArtigo()
        With New RegTransferArtigo With {
            .Tag = "IncluirTransferArtigo",
            .CodIntTransferencia = Me.CodIntTransferencia,
            .Armazem = CStr(Me.ArmazemOrigem.Tag),
            .ArmazemDestino = CStr(Me.CodArmazem.Tag)
            }

            .ShowDialog()
        End With

        If RegAlterado Then
            Aplicar.Enabled = True
            RegAlterado = False
        End If

        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub

    ''' <summary>
    ''' CodIntTransferencia is set to the new code before the insert, so it holds that code even
    ''' when BDInserir fails. The row carries only UltTrfcia; GravarTransferencia fills the other
    ''' columns later.
    ''' </summary>
    Public Function IncluirTransferencia() As Boolean
        Dim Campos(0) As Functions.Param

        CodIntTransferencia = Funções.CalcularCódigoTransferencia()

        Campos(0).Campo = "UltTrfcia"
        Campos(0).Tipo = DbType.Double
        Campos(0).Valor = CodIntTransferencia

        If Funções.BDInserir("Transferencias", Campos) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub LerArtigos()
        Dim Valor As Double
        Dim Quantidade As Double
        Dim Lista As New List(Of ListViewItem)

        ' The sorter is detached while items are added and attached again at the end. Setting
        ' ListViewItemSorter makes the ListView sort, so the whole batch is sorted once.
        LVArtigos.Items.Clear()
        LVArtigos.ListViewItemSorter = Nothing

        LVArtigos.BeginUpdate()

        With Funções
            ' Lines are limited to 'T' movements of this transfer posted against the origin
            ' warehouse. The LEFT JOIN keeps lines whose article has no MestreArtigos row; their
            ' description and unit come back null.
            Dim SQL As String = "SELECT Movimentos.UltMovMto, Movimentos.ItmMovMto, Movimentos.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", " & _
                    "Movimentos.CodLotArt, Movimentos.CodLotTrf, Movimentos.QtdMovMto, MestreArtigos.UndArtigo, Movimentos.CstMovMto, " & _
                    "Movimentos.FlgCnsLid " & _
                    "FROM (Movimentos LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) " & _
                    "WHERE Movimentos.CodMovMto = 'T' AND Movimentos.CodArmaze = '" & .FixString(CStr(ArmazemOrigem.Tag)) & "' AND " & _
                    "Movimentos.UltTrfcia = " & CStr(CodIntTransferencia)
            Using DtSet As DataSet = .BDSelect(SQL)
                If DtSet.Tables.Count <> 0 Then
                    Try
                        For Each DtRow As DataRow In DtSet.Tables(0).Rows
                            ' The Tag keeps the movement key that ExcluirArtigo deletes by, or -1
                            ' when it is null. The item number is padded to two digits, so 3 shows
                            ' as "03".
                            Dim ItmLView As New ListViewItem With {
                                .Tag = If(Not DtRow.IsNull("UltMovMto"), DtRow.Item("UltMovMto"), -1),
                                .Text = If(Not DtRow.IsNull("ItmMovMto"), CInt(DtRow.Item("ItmMovMto")).ToString("00"), "")
                                }
                            ItmLView.SubItems.Add(If(Not DtRow.IsNull("CodArtigo") AndAlso DtRow.Item("CodArtigo") <> "", DtRow.Item("CodArtigo"), "") & DscParam.DscMestreArtigos(DtRow, Idioma, True))
                            ItmLView.SubItems.Add(If(Not DtRow.IsNull("CodLotArt"), DtRow.Item("CodLotArt"), ""))
                            ItmLView.SubItems.Add(If(Not DtRow.IsNull("CodLotTrf"), DtRow.Item("CodLotTrf"), ""))

                            Quantidade = CType(If(Not DtRow.IsNull("QtdMovMto"), DtRow.Item("QtdMovMto"), 0), Double)
                            ' Quantities are shown as magnitudes. A stored -5 shows as 5, and the
                            ' total column below uses 5 × cost.
                            Quantidade = Math.Abs(Quantidade)
                            ItmLView.SubItems.Add(Quantidade.ToDecimal)
                            ItmLView.SubItems.Add(If(Not DtRow.IsNull("UndArtigo"), DtRow.Item("UndArtigo"), ""))
                            Valor = CType(If(Not DtRow.IsNull("CstMovMto"), DtRow.Item("CstMovMto"), 0), Double)
                            ' The unit cost always shows three decimals with group separators, so
                            ' 1234.5 shows as "1,234.500" under a culture that uses those
                            ' separators.
                            ItmLView.SubItems.Add(Valor.ToString("#,##0.000"))
                            ItmLView.SubItems.Add((Quantidade * Valor).ToDecimal)
                            ' A line is greyed when the whole transfer is consolidated or when its
                            ' own FlgCnsLid is set.
                            If TransferenciaConsolidada Then
                                ItmLView.ForeColor = Color.Gray
                                ItmLView.ImageIndex = 1
                            ElseIf Not DtRow.IsNull("FlgCnsLid") AndAlso CType(DtRow.Item("FlgCnsLid"), Boolean) Then
                                ItmLView.ForeColor = Color.Gray
                                ItmLView.ImageIndex = 1
                            Else
                                ItmLView.ForeColor = SystemColors.ControlText
                                ItmLView.ImageIndex = 0
                            End If
                            Lista.Add(ItmLView)
                        Next

                        ' Rows are added in a single AddRange after the loop, so an exception
                        ' while building any row leaves the grid empty and shows the error form.
                        LVArtigos.Items.AddRange(Lista.ToArray)
                    Catch Ex As Exception
                        Dim Frm As New Erro With {.Produto = Principal.Produto}
                        Frm.CodErro.Text = Ex.Message
                        Frm.ShowDialog()
                    End Try
                End If

                DtSet.Clear()
            End Using
        End With

        LVArtigos.ListViewItemSorter = CSListagem
        LVArtigos.EndUpdate()

        ' Runs after EndUpdate so column resizing sees the final rows.
        Call Funções.RedimListView(LVArtigos)
    End Sub

    Public Sub LerTransferencia()
        Dim SQL As String = String.Empty

        ' Alterar stays False for the whole read, so filling fields does not enable Aplicar. It is
        ' set back to True at the end even when no row is found.
        Alterar = False

        ' The grid is cleared first. If the header row is missing, the other fields keep their
        ' previous values and the grid stays empty.
        LVArtigos.Items.Clear()

        SQL = "SELECT CodArz02_, CodTipMov, DocTrfcia, DatTrfcia, CodRef01_, CodRef02_, DscTrfcia, CodFunCnr, FlgCnsLid FROM Transferencias WHERE UltTrfcia = " & CStr(CodIntTransferencia)

        Using DtSet As DataSet = Funções.BDSelect(SQL)
            If DtSet.Tables.Count <> 0 AndAlso DtSet.Tables(0).Rows.Count <> 0 Then
                Try
                    With DtSet.Tables(0).Rows(0)
                        ' Each code is stored in its tag before the matching Carregar call,
                        ' because that call resolves the code from the tag.
                        CodArmazem.Tag = If(Not .IsNull("CodArz02_"), .Item("CodArz02_"), "")
                        Call CarregarArmazem()
                        CodTipoDocumento.Tag = If(Not .IsNull("CodTipMov"), .Item("CodTipMov"), "")
                        Call CarregarTipoDocumento()
                        RefDocumento.Text = CStr(If(Not .IsNull("DocTrfcia"), .Item("DocTrfcia"), ""))
                        ' A null DatTrfcia leaves both the date and the time empty, which
                        ' ValidarDados then rejects on the next save.
                        Data.DateValue = CStr(If(Not .IsNull("DatTrfcia"), CDate(.Item("DatTrfcia")).ToString(Propriedades.DateFormat), ""))
                        Hora.Text = CStr(If(Not .IsNull("DatTrfcia"), CDate(.Item("DatTrfcia")).ToString("HH:mm"), ""))
                        Ref01.Text = CStr(If(Not .IsNull("CodRef01_"), .Item("CodRef01_"), ""))
                        Ref02.Text = CStr(If(Not .IsNull("CodRef02_"), .Item("CodRef02_"), ""))
                        DscDocumento.Text = CStr(If(Not .IsNull("DscTrfcia"), .Item("DscTrfcia"), ""))
                        CodFuncionario.Tag = If(Not .IsNull("CodFunCnr"), .Item("CodFunCnr"), "")
                        Call CarregarFuncionario()

                        TransferenciaConsolidada = CType(If(Not .IsNull("FlgCnsLid"), .Item("FlgCnsLid"), False), Boolean)

                        ' A consolidated transfer locks the destination warehouse, the date, the
                        ' time and adding or removing lines. The document type, references,
                        ' description and employee stay editable.
                        Armazem.Enabled = Not TransferenciaConsolidada
                        CodArmazem.Enabled = Not TransferenciaConsolidada
                        Data.Enabled = Not TransferenciaConsolidada
                        Hora.Enabled = Not TransferenciaConsolidada

                        Incluir.Enabled = Not TransferenciaConsolidada
                        IncluirMenuItem.Enabled = Not TransferenciaConsolidada
                        Excluir.Enabled = Not TransferenciaConsolidada
                        ExcluirMenuItem.Enabled = Not TransferenciaConsolidada
                    End With
                Catch Ex As Exception
                    Dim Frm As New Erro With {.Produto = Principal.Produto}
                    Frm.CodErro.Text = Ex.Message
                    Frm.ShowDialog()
                End Try

                ' Lines are read only when a header row exists, and after TransferenciaConsolidada
                ' is set, because LerArtigos uses it to grey the lines.
                Call LerArtigos()
            End If

            DtSet.Clear()
        End Using

        Alterar = True
    End Sub

    ''' <summary>
    ''' Uses the shared selector on Principal and preselects the current code. On OK, the first
    ''' selected item's text becomes the code and is resolved through CarregarArmazem.
    ''' </summary>
    Public Sub SeleccionarArmazem()
        With Principal.SelArmazens
            .Parametrização = False
            .ValidarArmazem = False
            If CodArmazem.Tag <> "" Then .Item = CStr(CodArmazem.Tag)
            If .ShowDialog() = DialogResult.OK Then
                CodArmazem.Tag = .LVParam.SelectedItems(0).Text
                Call CarregarArmazem()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Single-selection employee picker. Unlike the other pickers, it is not preselected with the
    ''' current code.
    ''' </summary>
    Public Sub SeleccionarFuncionario()
        With Principal.SelFuncionarios
            .MultiFuncionarios = False
            If .ShowDialog() = DialogResult.OK Then
                CodFuncionario.Tag = .LVParam.SelectedItems(0).Text
                Call CarregarFuncionario()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Single-selection document type picker, preselected with the current code when there is one.
    ''' </summary>
    Public Sub SeleccionarTipoDocumento()
        With Principal.SelTiposDocumentos
            .Parametrização = False
            .MultiTiposDocumentos = False
            If CodTipoDocumento.Tag <> "" Then
                .Item = CStr(CodTipoDocumento.Tag)
            End If
            If .ShowDialog() = DialogResult.OK Then
                CodTipoDocumento.Tag = .LVParam.SelectedItems(0).Text
                Call CarregarTipoDocumento()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the checks in order. The first failure shows its message, focuses the field that caused
    ''' it and returns False.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        If String.IsNullOrEmpty(CodArmazem.Text.Trim()) Or CodArmazem.Text.Trim() = "<-->" Then
            MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodArmazem.Focus()
            Return False
        ElseIf ArmazemOrigem.Tag = CodArmazem.Tag Then
            MsgBox(Funções.LoadString("F2097"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodArmazem.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(CodTipoDocumento.Text.Trim()) Or CodTipoDocumento.Text.Trim() = "<-->" Then
            MsgBox(Funções.LoadString("F0131"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodTipoDocumento.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(RefDocumento.Text.Trim()) Then
            MsgBox(Funções.LoadString("F0132"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            RefDocumento.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(Data.DateValue) Then
            MsgBox(Funções.LoadString("F0133"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        ElseIf Not IsDate(Data.DateValue) Then
            MsgBox(Funções.LoadString("F0152"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(Hora.Text.Trim()) Then
            MsgBox(Funções.LoadString("F2004"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        ElseIf Not IsDate(Data.DateValue & " " & Hora.Text) Then
            MsgBox(Funções.LoadString("F2005"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        ElseIf CDate(Data.DateValue & " " & Hora.Text) > Now Then
            MsgBox(Funções.LoadString("F2013"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(CodFuncionario.Text.Trim()) Or CodFuncionario.Text.Trim() = "<-->" Then
            MsgBox(Funções.LoadString("F2095"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodFuncionario.Focus()
            Return False
        Else
            ' A document type and reference pair may belong to only one transfer. A match on this
            ' same CodIntTransferencia is allowed, so re-saving an open transfer passes. An
            ' exception during the comparison falls through to True.
            Using DtSet As DataSet = Funções.BDSelect("SELECT UltTrfcia FROM Transferencias WHERE CodTipMov = '" & Funções.FixString(CStr(CodTipoDocumento.Tag)) & "' AND DocTrfcia = '" & Funções.FixString(RefDocumento.Text) & "'")
                If DtSet.Tables.Count <> 0 AndAlso DtSet.Tables(0).Rows.Count <> 0 Then
                    Try
                        If Not DtSet.Tables(0).Rows(0).IsNull("UltTrfcia") AndAlso CodIntTransferencia <> DtSet.Tables(0).Rows(0).Item("UltTrfcia") Then
                            MsgBox(Funções.LoadString("F2096"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            DtSet.Clear()
                            RefDocumento.Focus()
                            Return False
                        End If
                    Catch ex As Exception
                    End Try
                End If

                DtSet.Clear()
            End Using
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads the stored FlgCnsLid for the current code. A missing row, a null flag or an exception
    ''' all give False.
    ''' </summary>
    Public Function VerificarTransferenciaConsolidada() As Boolean
        VerificarTransferenciaConsolidada = False

        Using DtSet As DataSet = Funções.BDSelect("SELECT FlgCnsLid FROM Transferencias WHERE UltTrfcia = " & CStr(Me.CodIntTransferencia))
            Try
                If DtSet.Tables.Count <> 0 AndAlso DtSet.Tables(0).Rows.Count <> 0 Then
                    VerificarTransferenciaConsolidada = If(Not DtSet.Tables(0).Rows(0).IsNull("FlgCnsLid"), CType(DtSet.Tables(0).Rows(0).Item("FlgCnsLid"), Boolean), False)
                End If
            Catch ex As Exception
            End Try

            DtSet.Clear()
        End Using
    End Function
End Class
