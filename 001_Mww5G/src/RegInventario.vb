' Maintains one warehouse stock count in a dialog that runs in one of two modes, chosen by its
' Tag: opening a count already listed in MovArmazem's list, or creating a new one. In create mode
' the header row is inserted at load and deleted again if the user cancels. GravarInventario saves
' the header fields, while the counted lines live in It_Inventario and are added, removed or
' edited through the line dialog; each change recomputes the completed percentage. Consolidation
' first inserts trial movements to check every counted line and deletes them, then writes real
' adjustment movements, marks the lines and finally the whole count as consolidated, which locks
' editing. Input changes enable Aplicar only while Alterar is True, and the enabled state of
' Aplicar is what the code treats as unsaved changes.
Imports System.ComponentModel
Imports CrystalDecisions.Shared
Imports WindowsControl
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Parametros

Public Class RegInventario
    ''' <summary>
    ''' Pairs an article code with a lot code. ApagarInventario uses it to re-consolidate each lot
    ''' line separately after the count's movements are deleted.
    ''' </summary>
    Public Class ArtLote
        Public Property CodArtigo As String
        Public Property CodLote As String
    End Class
    ' Instanciar objectos a partir de outras DLLs já instanciados
    Private ReadOnly CSListagem As ListViewSorter = New ListViewSorter
    Private ReadOnly DscParam As New DscParametros
    ''' <summary>
    ''' Every database call and text lookup of this form goes through this helper, which is bound to
    ''' the product of Principal.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New ObsaRen.License With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Ids of the MovLotes rows inserted during one consolidation run. It first holds the trial
    ''' rows from VerificarInventarioLote, which ApagarInventarioLotes deletes, and later the real
    ''' lot movements, which are turned into article movements. It is cleared at the start of each
    ''' stage.
    ''' </summary>
    Private ReadOnly CodIntInventarioLotes As New List(Of Integer)
    ''' <summary>
    ''' Shared flag read after the line dialog closes. When it is True and the count is not
    ''' consolidated, the form marks itself changed, recomputes the percentage and then resets the
    ''' flag.
    ''' </summary>
    Public Shared RegAlterado As Boolean = False
    ''' <summary>
    ''' Gate for the change handlers. While it is False, values written by code (loading or
    ''' resetting the form) do not enable Aplicar.
    ''' </summary>
    Dim Alterar As Boolean = True
    ''' <summary>
    ''' Key (UltInvTar) of the count on screen. It is -1 until AbrirInventario or IncluirInventario
    ''' sets it, and every query and update in this form filters on it.
    ''' </summary>
    Dim CodIntInventario As Integer = -1
    ''' <summary>
    ''' Id of the last trial movement inserted by VerificarInventario, kept so ApagarInventarioVal
    ''' can delete it. The value -1 means none was inserted.
    ''' </summary>
    Dim CodIntInventarioVal As Integer = -1
    ''' <summary>
    ''' Language index passed to the description helpers. It is replaced from Propriedades at load,
    ''' before any query that uses it runs.
    ''' </summary>
    Dim Idioma As Integer = 2
    ''' <summary>
    ''' True once the count header is flagged consolidated. It disables the editing buttons, greys
    ''' every line in LerArtigos and is written back by GravarInventario.
    ''' </summary>
    Dim InventarioConsolidado As Boolean
    ''' <summary>
    ''' Zero-based position of this count in MovArmazem's list. TotalReg is the number of items
    ''' there; both drive the navigation buttons and the "n / total" label.
    ''' </summary>
    Dim Reg As Integer = 0
    Dim TotalReg As Integer = 0
    ''' <summary>
    ''' Cache of the last loaded account record. CarregarRubrica reloads it only when the code in
    ''' CodRubrica.Tag differs from the cached one.
    ''' </summary>
    Dim RegRubrica As New Rubrica
    ''' <summary>
    ''' Sort order for the printed count lines. LVArtigos_ColumnClick changes it and
    ''' ImprimirInventario hands it to the report.
    ''' </summary>
    Public OrdemImpArtigo As OrdemImp
    ''' <summary>
    ''' Shared reference to LVArtigos, assigned at load so code outside this instance can reach the
    ''' article list.
    ''' </summary>
    Public Shared ListView As ListView

    Public Sub New()
        InitializeComponent()
        ' Everywhere in this class, ImageIndex 0 marks open lines and 1 marks consolidated lines.
        ' The two images are added here in that order.
        With ImageList
            .Images.Add("0", My.Resources.RegArtigo)
            .Images.Add("1", My.Resources.RegArtigoBloq)
        End With
    End Sub

    ''' <summary>
    ''' A close by the user behaves like Cancelar. In open mode it simply cancels; in create mode
    ''' the new count is deleted through ApagarInventario, and the result is set to None when that
    ''' delete is declined or fails.
    ''' </summary>
    Private Sub RegInventario_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            If Tag = "AbrirInventario" Then
                DialogResult = DialogResult.Cancel
            End If
            If Tag = "IncluirInventario" Then
                If ApagarInventario() Then
                    DialogResult = DialogResult.Cancel
                Else
                    DialogResult = DialogResult.None
                End If
            End If
        End If
    End Sub

    Private Sub RegInventario_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Idioma must be set before the queries further down, because their description columns
        ' (LerArtigos, reached through AbrirInventario) are built with it.
        Idioma = Propriedades.Idioma
        With Funções
            Text = .LoadString("F2045")
            LBArmazem.Text = .LoadString("F1943")
            LBData.Text = .LoadString("F0984") & ":"
            LBCodInventario.Text = .LoadString("F0181") & ":"
            LBDscInventario.Text = .LoadString("F0137") & ":"
            Rubrica.Text = .LoadString("F0054")
            LBRealizado.Text = .LoadString("F0996") & " (%):"
            LBArtigos.Text = .LoadString("F0431")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ConsolidarMenuItem.Text = .LoadString("F1986")
            ImprimirMenuItem.Text = .LoadString("F0074")
        End With
        With ToolTip
            .SetToolTip(Incluir, Funções.LoadString("F0047"))
            .SetToolTip(Abrir, Funções.LoadString("F0086"))
            .SetToolTip(Excluir, Funções.LoadString("F0089"))
            .SetToolTip(Consolidar, Funções.LoadString("F1986"))
            .SetToolTip(Imprimir, Funções.LoadString("F0074"))
        End With
        ' LerArtigos and IncluirArtigo fill the seven columns in this order. Other methods rely on
        ' it, reading SubItems(1) as the article text and SubItems(2) as the lot code, while the
        ' item Tag holds the article code.
        With LVArtigos
            .Clear()
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0104"), 140, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0045"), 160, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3373"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2018"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1951"), 80, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0118"), 80, HorizontalAlignment.Right)
            ' The initial on-screen sort is column 0 as a date, ascending. The print order below
            ' starts ascending as well, on the lines' article code.
            CSListagem.SortColumn = 0
            CSListagem.Data = True
            CSListagem.Numeric = False
            CSListagem.Order = SortOrder.Ascending
            .ListViewItemSorter = CSListagem
            .Sort()
        End With
        ' Published before the count is loaded, so the shared reference is valid whenever lines
        ' exist.
        ListView = LVArtigos
        With OrdemImpArtigo
            .Tabela = "It_Inventario"
            .Campo = "CodArtigo"
            .Ordem = SortDirection.AscendingOrder
        End With
        ' Open mode loads the count selected in MovArmazem's list. Aplicar is then turned off,
        ' because nothing has changed yet.
        If Tag = "AbrirInventario" Then
            AbrirInventario()
            LVArtigos.Select()
            Aplicar.Enabled = False
        End If
        ' Create mode hides record navigation, because the new count is not in MovArmazem's list
        ' yet. It inserts the header row at once so that new lines can reference its key.
        If Tag = "IncluirInventario" Then
            Text = Funções.LoadString("F2046")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            ' If the header row cannot be inserted, the dialog is cancelled.
            If IncluirInventario() = False Then
                DialogResult = DialogResult.Cancel
            End If
            InventarioConsolidado = False
            ' Alterar is still True here, so setting these defaults fires the change handlers.
            ' That is why Aplicar is disabled again at the end.
            Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            Hora.Text = Now.ToString("HH:mm")
            Realizado.Tag = 0
            Realizado.Text = MyExtensions.ToDecimal(CDbl(0))
            Aplicar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Both the button and the context-menu item open the selected line.
    ''' </summary>
    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        AbrirArtigo()
    End Sub

    ''' <summary>
    ''' Saving needs both the licence check and the access check. In open mode, a successful save
    ''' only clears the changed state.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click
        If Tag = "AbrirInventario" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) Then
                    If GravarInventario() Then
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If
        ' In create mode a successful save starts another new count straight away. The fields are
        ' cleared and a fresh header row is inserted, with Alterar False so the clearing does not
        ' count as a change.
        If Tag = "IncluirInventario" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) Then
                    If GravarInventario() Then
                        Alterar = False
                        CodInventario.Text = ""
                        DscInventario.Text = ""
                        Realizado.Tag = 0
                        Realizado.Text = MyExtensions.ToDecimal(CDbl(0))
                        LVArtigos.Items.Clear()
                        If IncluirInventario() = False Then
                            DialogResult = DialogResult.Cancel
                        End If
                        InventarioConsolidado = False
                        ' The fresh count is not consolidated, so every control that consolidation
                        ' may have disabled is turned back on.
                        Data.Enabled = True
                        Hora.Enabled = True
                        Incluir.Enabled = True
                        IncluirMenuItem.Enabled = True
                        Excluir.Enabled = True
                        ExcluirMenuItem.Enabled = True
                        Consolidar.Enabled = True
                        ConsolidarMenuItem.Enabled = True
                        CodInventario.Focus()
                        Aplicar.Enabled = False
                        Alterar = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws a one-pixel border inside each of the three controls. Width and height are reduced by
    ''' one because DrawRectangle covers one pixel more than the size it is given; a 100 by 20
    ''' control gets a rectangle from 0,0 to 99,19.
    ''' </summary>
    Private Sub Armazem_Paint(sender As Object, e As PaintEventArgs) Handles LBArmazem.Paint, Armazem.Paint, Realizado.Paint
        Dim Rect As Rectangle
        Rect = New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)
    End Sub

    ''' <summary>
    ''' Same rule as closing the form. In create mode the unsaved count is deleted; on a modal form,
    ''' a None result keeps it open when that delete is declined or fails.
    ''' </summary>
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        If Tag = "AbrirInventario" Then
            DialogResult = DialogResult.Cancel
        End If
        If Tag = "IncluirInventario" Then
            If ApagarInventario() Then
                DialogResult = DialogResult.Cancel
            Else
                DialogResult = DialogResult.None
            End If
        End If
    End Sub

    Private Sub CMListagem_Opening(sender As Object, e As CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' NoRato is Static, so its value survives between the outer call and the nested Opening
        ' that Show raises. The nested call returns at once and lets the menu open.
        If NoRato Then Exit Sub
        NoRato = True
        ' Shows the menu at the mouse position, whichever control or key triggered it.
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    ''' <summary>
    ''' Selecting all on focus lets typing replace the whole value.
    ''' </summary>
    Private Sub CodInventario_GotFocus(sender As Object, e As EventArgs) Handles CodInventario.GotFocus, DscInventario.GotFocus, Hora.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' An edit by the user enables Aplicar, which is how the form tracks unsaved changes. Code that
    ''' fills these fields sets Alterar to False first.
    ''' </summary>
    Private Sub CodInventario_TextChanged(sender As Object, e As EventArgs) Handles CodInventario.TextChanged, DscInventario.TextChanged, Hora.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    Private Sub CodRubrica_GotFocus(sender As Object, e As EventArgs) Handles CodRubrica.GotFocus
        CodRubrica.SelectAll()
    End Sub

    ''' <summary>
    ''' F4 opens the account picker, the same as clicking the Rubrica button.
    ''' </summary>
    Private Sub CodRubrica_KeyDown(sender As Object, e As KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarRubrica()
        End If
    End Sub

    ''' <summary>
    ''' Typing a dot clears the stored code. The next LostFocus then takes the typed text as the new
    ''' code, even if it starts with the previous one.
    ''' </summary>
    Private Sub CodRubrica_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then
            CodRubrica.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' CodRubrica.Tag holds the account code and Text shows its description. An empty box clears
    ''' the code. Otherwise the typed text becomes the code, unless the text still starts with the
    ''' stored code. For example, with Tag 62, typing 7 fails the prefix test, so TextChanged clears
    ''' Tag and this handler stores 7. CarregarRubrica then loads the record and rewrites Text.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(sender As Object, e As EventArgs) Handles CodRubrica.LostFocus
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        Else
            If CodRubrica.Tag <> "" Then
                If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then
                    CodRubrica.Tag = CodRubrica.Text
                End If
            Else
                CodRubrica.Tag = CodRubrica.Text
            End If
        End If
        CarregarRubrica()
    End Sub

    ''' <summary>
    ''' Clears the stored code as soon as the text no longer begins with it, so LostFocus treats the
    ''' field as a new entry.
    ''' </summary>
    Private Sub CodRubrica_TextChanged(sender As Object, e As EventArgs) Handles CodRubrica.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If CodRubrica.Tag IsNot Nothing Then
                If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then
                    CodRubrica.Tag = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Consolidation needs the same licence and access checks as saving.
    ''' </summary>
    Private Sub Consolidar_Click(sender As Object, e As EventArgs) Handles Consolidar.Click, ConsolidarMenuItem.Click
        If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) Then
                ConsolidarArtigos()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A date change marks the count changed only while Alterar is True.
    ''' </summary>
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Removing a line needs the same licence and access checks as saving.
    ''' </summary>
    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) Then
                ExcluirArtigo()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Printing saves the header first, so the report reads the values on screen. A failed
    ''' validation also cancels the print.
    ''' </summary>
    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) Then
                If GravarInventario() Then
                    ImprimirInventario()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adding lines needs the same licence and access checks as saving.
    ''' </summary>
    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) Then
                IncluirArtigo()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each column sets the comparer's type flags (date for column 0, numeric for quantity and
    ''' cost) and the table and field the report sorts by. Clicking the current sort column flips
    ''' both directions; a new column starts ascending in both.
    ''' </summary>
    Private Sub LVArtigos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVArtigos.ColumnClick
        Select Case e.Column
            Case 0
                CSListagem.Data = True
                CSListagem.Numeric = False
                With OrdemImpArtigo
                    .Tabela = "It_Inventario"
                    .Campo = "DatInvTar"
                End With
            Case 1 : CSListagem.Data = False : CSListagem.Numeric = False : OrdemImpArtigo.Tabela = "It_Inventario" : OrdemImpArtigo.Campo = "CodArtigo"
            Case 2 : CSListagem.Data = False : CSListagem.Numeric = False : OrdemImpArtigo.Tabela = "It_Inventario" : OrdemImpArtigo.Campo = "CodLotArt"
            Case 3 : CSListagem.Data = False : CSListagem.Numeric = False : OrdemImpArtigo.Tabela = "Artigos" : OrdemImpArtigo.Campo = "LocLzcArt"
            Case 4 : CSListagem.Data = False : CSListagem.Numeric = True : OrdemImpArtigo.Tabela = "It_Inventario" : OrdemImpArtigo.Campo = "QtdInvTar"
            Case 5 : CSListagem.Data = False : CSListagem.Numeric = False : OrdemImpArtigo.Tabela = "MestreArtigos" : OrdemImpArtigo.Campo = "UndArtigo"
            Case 6
                CSListagem.Data = False
                CSListagem.Numeric = True
                OrdemImpArtigo.Tabela = "It_Inventario"
                OrdemImpArtigo.Campo = "CstInvTar"
        End Select
        If e.Column = CSListagem.SortColumn Then
            If CSListagem.Order = SortOrder.Ascending Then
                CSListagem.Order = SortOrder.Descending
            Else
                CSListagem.Order = SortOrder.Ascending
            End If
            If OrdemImpArtigo.Ordem = SortDirection.AscendingOrder Then
                OrdemImpArtigo.Ordem = SortDirection.DescendingOrder
            Else
                OrdemImpArtigo.Ordem = SortDirection.AscendingOrder
            End If
        Else
            CSListagem.SortColumn = e.Column
            CSListagem.Order = SortOrder.Ascending
            OrdemImpArtigo.Ordem = SortDirection.AscendingOrder
        End If
        ' Reassigning the comparer and calling Sort applies the new column and direction.
        LVArtigos.ListViewItemSorter = CSListagem
        LVArtigos.Sort()
    End Sub

    ''' <summary>
    ''' A double click with no selection does nothing, so AbrirArtigo's no-selection message is not
    ''' shown.
    ''' </summary>
    Private Sub LVArtigos_DoubleClick(sender As Object, e As EventArgs) Handles LVArtigos.DoubleClick
        If LVArtigos.SelectedItems.Count <> 0 Then
            AbrirArtigo()
        End If
    End Sub

    ''' <summary>
    ''' Navigation moves along MovArmazem's list, not a query. The item at the new position is
    ''' selected there, and its Tag gives the count key to load. With unsaved changes the user
    ''' chooses: Yes saves and moves only if the save passes, No discards, Cancel stays.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        Dim Result As MsgBoxResult
        Dim Continuar As Boolean = True

        ' Already on the first record: the code beeps and stays.
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                ' OkCancel (1) plus AbortRetryIgnore (2) adds up to 3, the YesNoCancel button set.
                ' That is why the result is compared with Yes, No and Cancel.
                Result = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Result = MsgBoxResult.Cancel Then
                    Continuar = False
                ElseIf Result = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Continuar = True
                ElseIf Result = MsgBoxResult.Yes Then
                    ' Continuar stays False unless both checks pass and the save succeeds, so a
                    ' refused save keeps the current record.
                    Continuar = False
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) Then
                            If GravarInventario() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If
                    End If
                End If
            End If
            ' Item Tags in MovArmazem's list hold the count keys, so this loads the record at the
            ' new position and selects it in the parent list.
            If Continuar Then
                Reg = 0
                With MovArmazem.ListView
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                    CodIntInventario = .Items(Reg).Tag
                End With
                LerInventario()
                ' Registo shows the position counted from one; Reg 0 of 12 items reads 1 / 12.
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as MoveFirst, but the target is the last index, TotalReg - 1.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim Result As MsgBoxResult
        Dim Continuar As Boolean = True

        ' With 12 items the last index is 11; being there already only beeps.
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Result = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Result = MsgBoxResult.Cancel Then
                    Continuar = False
                ElseIf Result = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Continuar = True
                ElseIf Result = MsgBoxResult.Yes Then
                    Continuar = False
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) Then
                            If GravarInventario() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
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
                    CodIntInventario = .Items(Reg).Tag
                End With
                LerInventario()
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as MoveFirst, one step forward. At the last index it only beeps.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        Dim Result As MsgBoxResult
        Dim Continuar As Boolean = True

        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Result = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Result = MsgBoxResult.Cancel Then
                    Continuar = False
                ElseIf Result = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Continuar = True
                ElseIf Result = MsgBoxResult.Yes Then
                    Continuar = False
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) Then
                            If GravarInventario() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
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
                    CodIntInventario = .Items(Reg).Tag
                End With
                LerInventario()
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as MoveFirst, one step back. At index 0 it only beeps.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        Dim Result As MsgBoxResult
        Dim Continuar As Boolean = True

        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Result = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Result = MsgBoxResult.Cancel Then
                    Continuar = False
                ElseIf Result = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Continuar = True
                ElseIf Result = MsgBoxResult.Yes Then
                    Continuar = False
                    If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) Then
                            If GravarInventario() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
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
                    CodIntInventario = .Items(Reg).Tag
                End With
                LerInventario()
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' When the article list has focus, OK opens the selected line instead of saving.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        If LVArtigos.Focused Then
            If LVArtigos.SelectedItems.Count <> 0 Then
                AbrirArtigo()
            End If
        Else
            ' Moving focus to OK first makes the edited control raise LostFocus. CodRubrica's
            ' handler then updates the account code in Tag before the values are read.
            OK.Focus()
            If Tag = "AbrirInventario" Then
                If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) Then
                        ' In open mode an unchanged count closes without writing. In create mode
                        ' the header is always saved, because its row was inserted holding only
                        ' its key.
                        If Aplicar.Enabled Then
                            If GravarInventario() Then
                                DialogResult = DialogResult.OK
                            End If
                        Else
                            DialogResult = DialogResult.OK
                        End If
                    End If
                End If
            End If
            If Tag = "IncluirInventario" Then
                If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT008", True) Then
                        If GravarInventario() Then
                            DialogResult = DialogResult.OK
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Focus goes back to the code box, so the loaded text is visible and editable.
    ''' </summary>
    Private Sub Rubrica_Click(sender As Object, e As EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub
    ''' <summary>
    ''' Opens the line dialog in open-line mode, passing the warehouse and the count key. With no
    ''' selection it shows a message instead, and focus always returns to the list.
    ''' </summary>
    Public Sub AbrirArtigo()
        If LVArtigos.SelectedItems.Count <> 0 Then
            Using FormArtigo As New RegInventarioArtigo
                With FormArtigo
                    .Tag = "AbrirInventarioArtigo"
                    .Armazem = Armazem.Tag
                    .CodIntInventario = CodIntInventario
                    .ShowDialog()
                End With
            End Using
            ' Changes are accepted only while the count is not consolidated. The percentage is
            ' recomputed from the list items and written to the database, and the flag is reset
            ' for the next edit.
            If RegAlterado And Not InventarioConsolidado Then
                Aplicar.Enabled = True
                CalcularRealizado()
                RegAlterado = False
            End If
        Else
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub
    ''' <summary>
    ''' Requires a selected item in MovArmazem's list. Its index becomes Reg, the item count becomes
    ''' TotalReg, and its Tag becomes the count key before the count is loaded.
    ''' </summary>
    Public Sub AbrirInventario()
        With MovArmazem.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            CodIntInventario = .SelectedItems(0).Tag
            LerInventario()
        End With
    End Sub
    ''' <summary>
    ''' Deletes the current count. The query first gathers its already consolidated lines in this
    ''' warehouse, split into plain articles and lot articles with a non-empty lot. Only when there
    ''' are unsaved changes is the user asked; declining returns False. With confirmation and at
    ''' least one consolidated line, the count's movements are removed and each affected article is
    ''' re-consolidated. Then the header and line rows are deleted and the item is dropped from
    ''' MovArmazem's list.
    ''' </summary>
    Public Function ApagarInventario() As Boolean
        Dim Sql As String
        Dim Codigos As New List(Of String)
        Dim Lotes As New List(Of ArtLote)
        Dim CodSQL As String = String.Empty
        ' Boolean literals differ by engine: True for JET, 1 for SQL. The same split appears in
        ' every query of this class.
        If Propriedades.MotorBD = "JET" Then
            CodSQL = "AND It_Inventario.FlgCnsLid = True"
        ElseIf Propriedades.MotorBD = "SQL" Then
            CodSQL = "AND It_Inventario.FlgCnsLid = 1"
        End If
        ' Apagar inventário
        Sql = "SELECT It_Inventario.CodArtigo, Artigos.FlgArtLot, It_Inventario.CodLotArt " &
                "FROM (It_Inventario LEFT JOIN Artigos ON It_Inventario.CodArtigo = Artigos.CodArtigo) " &
                "WHERE It_Inventario.UltInvTar = " & CodIntInventario & " AND Artigos.CodArmaze = '" & Funções.FixString(Armazem.Tag) & "' " & CodSQL
        Using DSet As DataSet = Funções.BDSelect(Sql)
            If DSet.Tables.Count <> 0 Then
                Try
                    For Each DRow As DataRow In DSet.Tables(0).Rows
                        If Not DRow.IsNull("CodArtigo") Then
                            ' Lines with a null or empty code are skipped, and so are lot articles
                            ' with no lot code.
                            If DRow.Item("CodArtigo") <> "" Then
                                If Not DRow.IsNull("FlgArtLot") AndAlso CBool(DRow.Item("FlgArtLot")) Then
                                    If Not DRow.IsNull("CodLotArt") Then
                                        If DRow.Item("CodLotArt") <> "" Then
                                            Lotes.Add(New ArtLote With {.CodArtigo = DRow.Item("CodArtigo"), .CodLote = DRow.Item("CodLotArt")})
                                        End If
                                    End If
                                Else
                                    Codigos.Add(DRow.Item("CodArtigo"))
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
            DSet.Clear()
        End Using

        If Aplicar.Enabled Then
            If MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                ' With no consolidated line there are no movements to undo, so the deletes and
                ' re-consolidation are skipped.
                If Codigos.Count + Lotes.Count <> 0 Then
                    Cursor = Cursors.WaitCursor
                    Funções.BDDelete("DELETE FROM Movimentos WHERE CodMovMto = 'I' AND UltInvTar = " & CodIntInventario)
                    Funções.BDDelete("DELETE FROM MovLotes WHERE CodMovMto = 'I' AND UltInvTar = " & CodIntInventario)
                    For Each CódigoArtigo In Codigos
                        Funções.ConsolidarArtigo(Armazem.Tag, CódigoArtigo)
                        Main.ActualizarSaldoArtigo(Armazem.Tag, CódigoArtigo)
                    Next
                    For Each Lote In Lotes
                        ' For a lot article both the lot and the article are re-consolidated, and
                        ' then the article balance is refreshed.
                        Funções.ConsolidarArtigoLote(Armazem.Tag, Lote.CodArtigo, Lote.CodLote)
                        Funções.ConsolidarArtigo(Armazem.Tag, Lote.CodArtigo)
                        Main.ActualizarSaldoArtigo(Armazem.Tag, Lote.CodArtigo)
                    Next
                    Cursor = Cursors.Default
                End If
            Else
                Return False
            End If
        End If

        ' The header row goes first, then the lines. The list item is removed, and True returned,
        ' only when both deletes report success.
        If Funções.BDDelete("DELETE FROM Inventario WHERE UltInvTar = " & CodIntInventario) Then
            If Funções.BDDelete("DELETE FROM It_Inventario WHERE UltInvTar = " & CodIntInventario) Then
                ' Finds the parent list item whose Tag equals the count key. It can be absent, for
                ' instance for a new count that was never saved.
                Dim LVItem = MovArmazem.ListView.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X)
                                                                                                Return X.Tag = CodIntInventario
                                                                                            End Function)
                If LVItem IsNot Nothing Then
                    MovArmazem.ListView.Items.Remove(LVItem)
                End If
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Deletes in one statement every MovLotes row whose id is in CodIntInventarioLotes; ids 12 and
    ''' 15 give WHERE UltMovLot IN (12, 15). An empty list issues no delete.
    ''' </summary>
    Public Sub ApagarInventarioLotes()
        Dim CódigosLote As String = String.Empty
        For Each CodIntMovimento In CodIntInventarioLotes
            CódigosLote &= IIf(CódigosLote = "", "", ", ") & CodIntMovimento
        Next
        If CódigosLote <> "" Then
            Funções.BDDelete("DELETE FROM MovLotes WHERE UltMovLot IN (" & CódigosLote & ")")
        End If
    End Sub
    ''' <summary>
    ''' Deletes the single trial movement left by VerificarInventario. With no trial yet (-1),
    ''' nothing is done.
    ''' </summary>
    Public Sub ApagarInventarioVal()
        If CodIntInventarioVal <> -1 Then
            Funções.BDDelete("DELETE FROM Movimentos WHERE UltMovMto = " & CodIntInventarioVal)
        End If
    End Sub
    ''' <summary>
    ''' The completed percentage is the share of lines that are consolidated (image 1) or have a
    ''' count date in column 0; 3 such lines out of 4 give 75. An empty list stores 0 and shows a
    ''' blank. The value is written to the Inventario row immediately, not only on save.
    ''' </summary>
    Public Sub CalcularRealizado()
        Dim Param(0) As Param
        With LVArtigos
            If .Items.Count <> 0 Then
                Realizado.Tag = (
                    .Items.Cast(Of ListViewItem).Where(Function(X)
                                                           Return X.ImageIndex = 1 Or X.Text <> ""
                                                       End Function).Count / .Items.Count) * 100
                Realizado.Text = MyExtensions.ToDecimal(CDbl(Realizado.Tag))
            Else
                Realizado.Tag = 0
                Realizado.Text = ""
            End If
        End With
        Param(0).Campo = "PctRlzInv"
        Param(0).Tipo = DbType.Double
        Param(0).Valor = Realizado.Tag
        Funções.BDActualizar("Inventario", Param, "UltInvtar = " & CodIntInventario)
    End Sub
    ''' <summary>
    ''' Reloads the account only when the cached record is empty or holds a different code than
    ''' CodRubrica.Tag. It then puts the record's code back in Tag and its upper-cased text in the
    ''' box. Changing Text here raises CodRubrica_TextChanged, which enables Aplicar while Alterar
    ''' is True.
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
    End Sub
    ''' <summary>
    ''' Runs consolidation in stages. It reads the counted, unconsolidated lines and checks that at
    ''' least one still appears in the list. It then validates each line with a trial movement,
    ''' stopping at the first problem and showing it in ConsolidarArtigo. Trial rows are removed,
    ''' and only if nothing failed and the user confirms are the real movements written, the lines
    ''' marked and closing the whole count offered. With no matching line it only offers to close
    ''' the count.
    ''' </summary>
    Public Sub ConsolidarArtigos()
        Dim CodArtigo As String = String.Empty
        Dim Sql As String = String.Empty
        Dim CodIntMovimento As Integer = -1
        Dim SldExsArt As Double = 0
        Dim CstMedArt As Double = 0
        Dim DatInvTar As Date = Nothing
        ' One dialog instance serves every problem reported in this run and is disposed at the
        ' end.
        Dim FormConsolidar As New ConsolidarArtigo
        Dim QtdTotArt As Double
        Dim QtdTotInv As Double
        Dim Existe As Boolean = False
        Dim TemQtd As Boolean = False

            If LVArtigos.Items.Count <> 0 Then
                Cursor = Cursors.WaitCursor
                ' Starting empty means only rows created by this run are later deleted or turned
                ' into movements.
                CodIntInventarioLotes.Clear()
                ' Comparar listagem original com dados no artigo
                Sql = "SELECT It_Inventario.CodArtigo, " &
                    DscParam.DscMestreArtigos(Idioma) & ", " &
                    "It_Inventario.CodLotArt, " &
                    "It_Inventario.DatInvTar, " &
                    "It_Inventario.QtdInvTar, " &
                    "It_Inventario.CstInvTar, " &
                    "Artigos.FlgArtIna, Artigos.FlgArtLot " &
                    "FROM (((It_Inventario " &
                    "LEFT JOIN MestreArtigos ON It_Inventario.CodArtigo = MestreArtigos.CodArtigo) " &
                    "LEFT JOIN Inventario ON It_Inventario.UltInvTar = Inventario.UltInvTar) " &
                    "LEFT JOIN Artigos ON It_Inventario.CodArtigo = Artigos.CodArtigo"
                ' For JET the last join is closed without the warehouse condition, which goes into
                ' WHERE instead. For SQL that condition is part of the join itself.
                If Propriedades.MotorBD = "JET" Then
                    Sql &= ") "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Sql &= " AND Inventario.CodArmaze = Artigos.CodArmaze) "
                End If
                ' Only lines of this count that were counted (FlgContdo) and are not yet
                ' consolidated are taken.
                Sql &= "WHERE It_Inventario.UltInvTar = " & CodIntInventario
                If Propriedades.MotorBD = "JET" Then
                    Sql &= " AND It_Inventario.FlgContdo = True AND (It_Inventario.FlgCnsLid IS NULL OR It_Inventario.FlgCnsLid = False) AND (Inventario.CodArmaze = Artigos.CodArmaze) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Sql &= " AND It_Inventario.FlgContdo = 1 AND (It_Inventario.FlgCnsLid IS NULL OR It_Inventario.FlgCnsLid = 0) "
                End If
                ' Ordering by count date puts the rows, and the movements later created from them,
                ' in time order. Each previous-total lookup below therefore sees the consolidated
                ' movements inserted for earlier rows of the same article.
                Sql &= "ORDER BY It_Inventario.DatInvTar"
                Using DSet As DataSet = Funções.BDSelect(Sql)
                    If DSet.Tables.Count <> 0 Then
                        Try
                            For Each DRow As DataRow In DSet.Tables(0).Rows
                                If Not DRow.IsNull("CodArtigo") Then
                                    If DRow.Item("CodArtigo") <> "" Then
                                        ' A row counts as present when a list line has its article
                                        ' code in Tag and the same lot in column 2, or an empty
                                        ' column 2 for an article without lots. One match for any
                                        ' row is enough to set Existe.
                                        For Each LVItem As ListViewItem In LVArtigos.Items
                                            If Not DRow.IsNull("FlgArtLot") AndAlso CBool(DRow.Item("FlgArtLot")) Then
                                                If Not DRow.IsNull("CodLotArt") AndAlso DRow.Item("CodLotArt") <> "" AndAlso LVItem.Tag = DRow.Item("CodArtigo") AndAlso LVItem.SubItems(2).Text = DRow.Item("CodLotArt") Then
                                                    Existe = True
                                                    Exit For
                                                End If
                                            Else
                                                If LVItem.Tag = DRow.Item("CodArtigo") AndAlso LVItem.SubItems(2).Text = "" Then
                                                    Existe = True
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                            ' An exception while matching is treated as no match.
                            Existe = False
                        End Try
                    End If
                    Cursor = Cursors.Default
                    If Existe Then
                        ' From here on, Existe is reused to mean that a problem was found.
                        Existe = False
                        ' Verificar inventário
                        If DSet.Tables.Count <> 0 Then
                            Try
                                For Each DRow As DataRow In DSet.Tables(0).Rows
                                    If Not DRow.IsNull("CodArtigo") Then
                                        If DRow.Item("CodArtigo") <> "" Then
                                            ' Verificar se artigo está inactivo
                                            If Not DRow.IsNull("FlgArtIna") AndAlso DRow.Item("FlgArtIna") Then
                                                ' An inactive article stops the whole run with a
                                                ' message naming its code.
                                                MsgBox(Funções.LoadString("F3066") & " (" & DRow.Item("CodArtigo") & ")", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                Existe = True
                                                Exit For
                                            End If
                                            If Not DRow.IsNull("FlgArtLot") AndAlso CBool(DRow.Item("FlgArtLot")) Then
                                                ' Verificar inventário do lote
                                                If Not DRow.IsNull("DatInvTar") AndAlso Not DRow.IsNull("QtdInvTar") AndAlso Not DRow.IsNull("CodLotArt") Then
                                                    ' The lot check inserts a trial MovLotes row, whose
                                                    ' id is kept in CodIntInventarioLotes for deletion,
                                                    ' and returns the shared lot check. A passing lot
                                                    ' moves on to the next row.
                                                    If VerificarInventarioLote(DRow.Item("CodArtigo"), DRow.Item("DatInvTar"), DRow.Item("QtdInvTar"), DRow.Item("CodLotArt")) Then
                                                        Continue For
                                                    End If
                                                    ' A failing lot is reported in ConsolidarArtigo and
                                                    ' its line is selected. The run stops there,
                                                    ' whatever the dialog returns.
                                                    With FormConsolidar
                                                        .CodArmazem = Armazem.Tag
                                                        .CodArtigo = DRow.Item("CodArtigo")
                                                        .CodLote = DRow.Item("CodLotArt")
                                                        .LBErro.Text = Funções.LoadString("F3400") & Environment.NewLine & Environment.NewLine & DRow.Item("CodArtigo") & DscParam.DscMestreArtigos(DRow, Idioma, True)
                                                        .ShowDialog()
                                                        Existe = True
                                                        Dim LVItem = LVArtigos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X)
                                                                                                                              Return X.Tag = DRow.Item("CodArtigo") AndAlso X.SubItems(2).Text = DRow.Item("CodLotArt")
                                                                                                                          End Function)
                                                        If LVItem IsNot Nothing Then
                                                            LVItem.Selected = True
                                                            LVItem.Focused = True
                                                            LVItem.EnsureVisible()
                                                        End If
                                                        Exit For
                                                    End With
                                                End If
                                            Else
                                                ' Verificar inventário do artigo
                                                If Not DRow.IsNull("DatInvTar") And Not DRow.IsNull("QtdInvTar") Then
                                                    ' For a plain article, a trial movement with the
                                                    ' counted quantity as total is inserted and checked.
                                                    ' When the check fails, the problem is shown, the
                                                    ' trial movement is deleted only if the dialog
                                                    ' returns OK, and the run stops.
                                                    If Not VerificarInventario(DRow.Item("CodArtigo"), DRow.Item("DatInvTar"), DRow.Item("QtdInvTar")) Then
                                                        With FormConsolidar
                                                            .CodArmazem = Armazem.Tag
                                                            .CodArtigo = DRow.Item("CodArtigo")
                                                            .LBErro.Text = Funções.LoadString("F2957") & Environment.NewLine & Environment.NewLine & DRow.Item("CodArtigo") & DscParam.DscMestreArtigos(DRow, Idioma, True)
                                                            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                                                ApagarInventarioVal()
                                                            End If
                                                        End With
                                                        Existe = True
                                                        Dim LVItem = LVArtigos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X)
                                                                                                                              Return X.Tag = DRow.Item("CodArtigo") AndAlso X.SubItems(2).Text = ""
                                                                                                                          End Function)
                                                        If LVItem IsNot Nothing Then
                                                            LVItem.Selected = True
                                                            LVItem.Focused = True
                                                            LVItem.EnsureVisible()
                                                        End If
                                                        Exit For
                                                    Else
                                                        ' A passing check deletes its trial movement
                                                        ' straight away, so the next row is checked without
                                                        ' it.
                                                        ApagarInventarioVal()
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                                ' An exception during validation counts as a problem, so nothing
                                ' is consolidated.
                                Existe = True
                            End Try
                        End If

                        ' Verificar inventário dos lotes
                        If Not Existe Then
                            ' For each trial lot movement collected above, the total lot quantity
                            ' is computed and checked as an article-level trial movement. The
                            ' first failure is reported, its line selected, and the loop ends.
                            For Each CodigoIntMovimento In CodIntInventarioLotes
                                QtdTotInv = Funções.CalcularQuantidadeTotalLote(CodigoIntMovimento, CodArtigo, DatInvTar)
                                If Not VerificarInventario(CodArtigo, DatInvTar, QtdTotInv) Then
                                    With FormConsolidar
                                        .CodArmazem = Armazem.Tag
                                        .CodArtigo = CodArtigo
                                        Dim LVItem = LVArtigos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X)
                                                                                                              Return X.Tag = CodArtigo
                                                                                                          End Function)
                                        If LVItem IsNot Nothing Then
                                            .LBErro.Text = Funções.LoadString("F2957") & Environment.NewLine & Environment.NewLine & LVItem.SubItems(1).Text
                                        End If
                                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                            ApagarInventarioVal()
                                        End If
                                        Existe = True
                                        LVItem = LVArtigos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X)
                                                                                                          Return X.Tag = CodArtigo AndAlso X.SubItems(2).Text = ""
                                                                                                      End Function)
                                        If LVItem IsNot Nothing Then
                                            LVItem.Selected = True
                                            LVItem.Focused = True
                                            LVItem.EnsureVisible()
                                        End If
                                        Exit For
                                    End With
                                Else
                                    ApagarInventarioVal()
                                End If
                            Next
                        End If

                        ' Trial lot rows are removed whether or not a problem was found, and
                        ' before any real movement is written.
                        ApagarInventarioLotes()
                        If Not Existe Then
                            ' Perguntar se deseja consolidar o inventário
                            If MsgBox(Funções.LoadString("F2058"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                                ' Consolidation starts only after an explicit Yes; No is the
                                ' default button.
                                Cursor = Cursors.WaitCursor
                                ' From here on, the list collects the ids of the real lot
                                ' movements inserted below.
                                CodIntInventarioLotes.Clear()
                                ' Consolidar artigos
                                If DSet.Tables.Count <> 0 Then
                                    Try
                                        For Each DRow As DataRow In DSet.Tables(0).Rows
                                            If Not DRow.IsNull("CodArtigo") Then
                                                If DRow.Item("CodArtigo") <> "" Then
                                                    ' Balance and average cost are read again for each
                                                    ' row and stored on the line as a snapshot of the
                                                    ' stock before this row's movement. Both default to
                                                    ' 0 when the article has no row in this warehouse.
                                                    SldExsArt = 0
                                                    CstMedArt = 0
                                                    Sql = "SELECT SldExsArt, CstMedArt " &
                                                            "FROM Artigos " &
                                                            "WHERE CodArtigo = '" & Funções.FixString(DRow.Item("CodArtigo")) & "' AND CodArmaze = '" & Funções.FixString(Armazem.Tag) & "'"
                                                    Using DSet2 As DataSet = Funções.BDSelect(Sql)
                                                        If DSet2.Tables.Count <> 0 AndAlso DSet2.Tables(0).Rows.Count <> 0 Then
                                                            SldExsArt = If(Not DSet2.Tables(0).Rows(0).IsNull("SldExsArt"), DSet2.Tables(0).Rows(0).Item("SldExsArt"), 0)
                                                            CstMedArt = If(Not DSet2.Tables(0).Rows(0).IsNull("CstMedArt"), DSet2.Tables(0).Rows(0).Item("CstMedArt"), 0)
                                                        End If
                                                        DSet2.Clear()
                                                    End Using
                                                    If Not DRow.IsNull("FlgArtLot") AndAlso CBool(DRow.Item("FlgArtLot")) Then
                                                        If Not DRow.IsNull("DatInvTar") AndAlso Not DRow.IsNull("QtdInvTar") AndAlso Not DRow.IsNull("CodLotArt") Then
                                                            QtdTotArt = 0
                                                            TemQtd = False
                                                            ' CodArtigo is reused here to hold the
                                                            ' consolidated-flag filter appended to the next
                                                            ' query.
                                                            If Propriedades.MotorBD = "JET" Then
                                                                CodArtigo = "AND FlgCnsLid = True "
                                                            ElseIf Propriedades.MotorBD = "SQL" Then
                                                                CodArtigo = "AND FlgCnsLid = 1 "
                                                            End If
                                                            ' Takes the running total of the latest consolidated
                                                            ' lot movement on or before the count date, newest
                                                            ' first, with the higher id winning on the same
                                                            ' date.
                                                            Sql = "SELECT TOP 1 QtdTotArt FROM MovLotes WHERE DatMovMto <= " & Funções.FData(DRow.Item("DatInvTar")) & " AND CodArmaze = '" & Funções.FixString(Armazem.Tag) & "' AND CodArtigo = '" & Funções.FixString(DRow.Item("CodArtigo")) & "' AND CodLotArt = '" & Funções.FixString(DRow.Item("CodLotArt")) & "' " & CodArtigo & "ORDER BY DatMovMto DESC, UltMovLot DESC"
                                                            Using DSet2 As DataSet = Funções.BDSelect(Sql)
                                                                If DSet2.Tables.Count <> 0 AndAlso DSet2.Tables(0).Rows.Count <> 0 Then
                                                                    If Not DSet2.Tables(0).Rows(0).IsNull("QtdTotArt") Then
                                                                        ' The movement quantity is the counted quantity
                                                                        ' minus the previous total: counted 40 against a
                                                                        ' previous 55 gives -15. With no earlier movement,
                                                                        ' the full 40 is used. The movement's QtdTotArt
                                                                        ' holds the counted quantity itself.
                                                                        QtdTotArt = DRow.Item("QtdInvTar") - DSet2.Tables(0).Rows(0).Item("QtdTotArt")
                                                                        TemQtd = True
                                                                    End If
                                                                End If
                                                                DSet2.Clear()
                                                            End Using
                                                            If Not TemQtd Then
                                                                QtdTotArt = DRow.Item("QtdInvTar")
                                                            End If
                                                            ' Each lot line gets a new MovLotes id. When the
                                                            ' insert succeeds, the id is remembered so the
                                                            ' matching article movement can be created after
                                                            ' this loop.
                                                            CodIntMovimento = Funções.CalcularCódigoMovimentoLote()
                                                            Dim ParamLote(10) As Param
                                                            ParamLote(0).Campo = "UltMovLot"
                                                            ParamLote(0).Tipo = DbType.Double
                                                            ParamLote(0).Valor = CodIntMovimento
                                                            ParamLote(1).Campo = "CodMovMto"
                                                            ParamLote(1).Tipo = DbType.String
                                                            ParamLote(1).Valor = "I"
                                                            ParamLote(2).Campo = "DatMovMto"
                                                            ParamLote(2).Tipo = DbType.DateTime
                                                            ParamLote(2).Valor = DRow.Item("DatInvTar")
                                                            ParamLote(3).Campo = "UltInvTar"
                                                            ParamLote(3).Tipo = DbType.Double
                                                            ParamLote(3).Valor = CodIntInventario
                                                            ParamLote(4).Campo = "CodLotArt"
                                                            ParamLote(4).Tipo = DbType.String
                                                            ParamLote(4).Valor = DRow.Item("CodLotArt")
                                                            ParamLote(5).Campo = "CodArmaze"
                                                            ParamLote(5).Tipo = DbType.String
                                                            ParamLote(5).Valor = Armazem.Tag
                                                            ParamLote(6).Campo = "CodArtigo"
                                                            ParamLote(6).Tipo = DbType.String
                                                            ParamLote(6).Valor = DRow.Item("CodArtigo")
                                                            ParamLote(7).Campo = "QtdMovMto"
                                                            ParamLote(7).Tipo = DbType.Double
                                                            ParamLote(7).Valor = QtdTotArt
                                                            ParamLote(8).Campo = "CstMovMto"
                                                            ParamLote(8).Tipo = DbType.Double
                                                            ParamLote(8).Valor = DRow.Item("CstInvTar")
                                                            ParamLote(9).Campo = "QtdTotArt"
                                                            ParamLote(9).Tipo = DbType.Double
                                                            ParamLote(9).Valor = DRow.Item("QtdInvTar")
                                                            ParamLote(10).Campo = "FlgCnsLid"
                                                            ParamLote(10).Tipo = DbType.Boolean
                                                            ParamLote(10).Valor = True
                                                            If Funções.BDInserir("MovLotes", ParamLote) Then
                                                                CodIntInventarioLotes.Add(CodIntMovimento)
                                                                Dim ParamInv(2) As Param
                                                                ParamInv(0).Campo = "SldExsArt"
                                                                ParamInv(0).Tipo = DbType.Double
                                                                ParamInv(0).Valor = SldExsArt
                                                                ParamInv(1).Campo = "CstMedArt"
                                                                ParamInv(1).Tipo = DbType.Double
                                                                ParamInv(1).Valor = CstMedArt
                                                                ParamInv(2).Campo = "FlgCnsLid"
                                                                ParamInv(2).Tipo = DbType.Boolean
                                                                ParamInv(2).Valor = True
                                                                Sql = "UltInvTar = " & CodIntInventario & " AND CodArtigo = '" & Funções.FixString(DRow.Item("CodArtigo")) & "' AND CodLotArt = '" & Funções.FixString(DRow.Item("CodLotArt")) & "'"
                                                                ' The line is marked consolidated and receives the
                                                                ' stock snapshot. On success its list item is greyed
                                                                ' and given the consolidated image, and Aplicar is
                                                                ' enabled so the header is saved.
                                                                If Funções.BDActualizar("It_Inventario", ParamInv, Sql) Then
                                                                    Dim LVItem = LVArtigos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X)
                                                                                                                                          Return X.Tag = DRow.Item("CodArtigo") AndAlso X.SubItems(2).Text = DRow.Item("CodLotArt")
                                                                                                                                      End Function)
                                                                    If LVItem IsNot Nothing Then
                                                                        LVItem.ForeColor = Color.Gray
                                                                        LVItem.ImageIndex = 1
                                                                    End If
                                                                    Aplicar.Enabled = True
                                                                End If
                                                                ' The lot is re-consolidated once its movement is
                                                                ' inserted, even if the line update failed.
                                                                Funções.ConsolidarArtigoLote(Armazem.Tag, DRow.Item("CodArtigo"), DRow.Item("CodLotArt"))
                                                            End If
                                                        End If
                                                    Else
                                                        If Not DRow.IsNull("DatInvTar") AndAlso Not DRow.IsNull("QtdInvTar") Then
                                                            QtdTotArt = 0
                                                            TemQtd = False
                                                            If Propriedades.MotorBD = "JET" Then
                                                                CodArtigo = "AND FlgCnsLid = True "
                                                            ElseIf Propriedades.MotorBD = "SQL" Then
                                                                CodArtigo = "AND FlgCnsLid = 1 "
                                                            End If
                                                            ' A plain article looks up the latest consolidated
                                                            ' movement without a lot, on or before the count
                                                            ' date, the same way as lots do.
                                                            Sql = "SELECT TOP 1 QtdTotArt FROM Movimentos WHERE DatMovMto <= " & Funções.FData(DRow.Item("DatInvTar")) & " AND CodArmaze = '" & Funções.FixString(Armazem.Tag) & "' AND CodArtigo = '" & Funções.FixString(DRow.Item("CodArtigo")) & "' AND (CodLotArt IS NULL OR CodLotArt = '') " & CodArtigo & "ORDER BY DatMovMto DESC, UltMovMto DESC"
                                                            Using DSet2 As DataSet = Funções.BDSelect(Sql)
                                                                If DSet2.Tables.Count <> 0 AndAlso DSet2.Tables(0).Rows.Count <> 0 Then
                                                                    If Not DSet2.Tables(0).Rows(0).IsNull("QtdTotArt") Then
                                                                        QtdTotArt = DRow.Item("QtdInvTar") - DSet2.Tables(0).Rows(0).Item("QtdTotArt")
                                                                        TemQtd = True
                                                                    End If
                                                                End If
                                                                DSet2.Clear()
                                                            End Using
                                                            If Not TemQtd Then
                                                                QtdTotArt = DRow.Item("QtdInvTar")
                                                            End If
                                                            ' The article movement also records the user and the
                                                            ' creation time, which the lot movement above does
                                                            ' not.
                                                            CodIntMovimento = Funções.CalcularCódigoMovimento()
                                                            Dim ParamMov(11) As Param
                                                            ParamMov(0).Campo = "UltMovMto"
                                                            ParamMov(0).Tipo = DbType.Double
                                                            ParamMov(0).Valor = CodIntMovimento
                                                            ParamMov(1).Campo = "CodMovMto"
                                                            ParamMov(1).Tipo = DbType.String
                                                            ParamMov(1).Valor = "I"
                                                            ParamMov(2).Campo = "DatMovMto"
                                                            ParamMov(2).Tipo = DbType.DateTime
                                                            ParamMov(2).Valor = DRow.Item("DatInvTar")
                                                            ParamMov(3).Campo = "UltInvTar"
                                                            ParamMov(3).Tipo = DbType.Double
                                                            ParamMov(3).Valor = CodIntInventario
                                                            ParamMov(4).Campo = "CodArmaze"
                                                            ParamMov(4).Tipo = DbType.String
                                                            ParamMov(4).Valor = Armazem.Tag
                                                            ParamMov(5).Campo = "CodArtigo"
                                                            ParamMov(5).Tipo = DbType.String
                                                            ParamMov(5).Valor = DRow.Item("CodArtigo")
                                                            ParamMov(6).Campo = "QtdMovMto"
                                                            ParamMov(6).Tipo = DbType.Double
                                                            ParamMov(6).Valor = QtdTotArt
                                                            ParamMov(7).Campo = "CstMovMto"
                                                            ParamMov(7).Tipo = DbType.Double
                                                            ParamMov(7).Valor = DRow.Item("CstInvTar")
                                                            ParamMov(8).Campo = "QtdTotArt"
                                                            ParamMov(8).Tipo = DbType.Double
                                                            ParamMov(8).Valor = DRow.Item("QtdInvTar")
                                                            ParamMov(9).Campo = "FlgCnsLid"
                                                            ParamMov(9).Tipo = DbType.Boolean
                                                            ParamMov(9).Valor = True
                                                            ParamMov(10).Campo = "CodFunCri"
                                                            ParamMov(10).Tipo = DbType.String
                                                            ParamMov(10).Valor = Principal.Utilizador.CodFuncionario
                                                            ParamMov(11).Campo = "DatCriado"
                                                            ParamMov(11).Tipo = DbType.DateTime
                                                            ParamMov(11).Valor = Now
                                                            If Funções.BDInserir("Movimentos", ParamMov) Then
                                                                Dim ParamInv(2) As Param
                                                                ParamInv(0).Campo = "SldExsArt"
                                                                ParamInv(0).Tipo = DbType.Double
                                                                ParamInv(0).Valor = SldExsArt
                                                                ParamInv(1).Campo = "CstMedArt"
                                                                ParamInv(1).Tipo = DbType.Double
                                                                ParamInv(1).Valor = CstMedArt
                                                                ParamInv(2).Campo = "FlgCnsLid"
                                                                ParamInv(2).Tipo = DbType.Boolean
                                                                ParamInv(2).Valor = True
                                                                Sql = "UltInvTar = " & CodIntInventario & " AND CodArtigo = '" & Funções.FixString(DRow.Item("CodArtigo")) & "' AND (CodLotArt IS NULL OR CodLotArt = '')"
                                                                If Funções.BDActualizar("It_Inventario", ParamInv, Sql) Then
                                                                    Dim LVItem = LVArtigos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X)
                                                                                                                                          Return X.Tag = DRow.Item("CodArtigo") AndAlso X.SubItems(2).Text = ""
                                                                                                                                      End Function)
                                                                    If LVItem IsNot Nothing Then
                                                                        LVItem.ForeColor = Color.Gray
                                                                        LVItem.ImageIndex = 1
                                                                    End If
                                                                    Aplicar.Enabled = True
                                                                End If
                                                                ' After the movement is inserted, the article is
                                                                ' re-consolidated and its stored balance refreshed.
                                                                Funções.ConsolidarArtigo(Armazem.Tag, DRow.Item("CodArtigo"))
                                                                Main.ActualizarSaldoArtigo(Armazem.Tag, DRow.Item("CodArtigo"))
                                                            End If
                                                        End If

                                                    End If
                                                End If
                                            End If
                                        Next
                                    Catch ex As Exception

                                    End Try
                                End If

                                ' Each real lot movement is turned into an article movement by
                                ' CriarMovimentoLoteInventario. The article code it returns is
                                ' then consolidated and refreshed.
                                For Each CodigoIntMovimento In CodIntInventarioLotes
                                    CodArtigo = Funções.CriarMovimentoLoteInventario(CodigoIntMovimento, Principal.Utilizador)
                                    Funções.ConsolidarArtigo(Armazem.Tag, CodArtigo)
                                    Main.ActualizarSaldoArtigo(Armazem.Tag, CodArtigo)
                                Next

                                CodIntInventarioLotes.Clear()
                                Cursor = Cursors.Default
                                ' Lets the form repaint after the long run, before the final
                                ' question.
                                Application.DoEvents()
                                ' If the date and time form a valid date, the count can be closed
                                ' only when none of its lines remains unconsolidated.
                                If Not String.IsNullOrEmpty(Data.DateValue) And Not String.IsNullOrEmpty(Hora.Text) Then
                                    If IsDate(Data.DateValue & " " & Hora.Text) Then
                                        Existe = False
                                        If Propriedades.MotorBD = "JET" Then
                                            Sql = "AND (FlgCnsLid IS NULL OR FlgCnsLid = False)"
                                        ElseIf Propriedades.MotorBD = "SQL" Then
                                            Sql = "AND (FlgCnsLid IS NULL OR FlgCnsLid = 0)"
                                        End If
                                        Sql = "SELECT CodArtigo FROM It_Inventario WHERE UltInvTar = " & CodIntInventario & " " & Sql
                                        Using DSet2 As DataSet = Funções.BDSelect(Sql)
                                            If DSet2.Tables.Count <> 0 Then
                                                If DSet2.Tables(0).Rows.Count <> 0 Then
                                                    Existe = True
                                                End If
                                            End If
                                            DSet2.Clear()
                                        End Using
                                        If Not Existe Then
                                            ' Closing sets FlgCnsLid on the header and disables
                                            ' the editing controls. Aplicar is enabled so the
                                            ' header, including InventarioConsolidado, is saved as
                                            ' well.
                                            If MsgBox(Funções.LoadString("F2059") & Environment.NewLine & Funções.LoadString("F2060"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                                                Dim Param(0) As Param
                                                Param(0).Campo = "FlgCnsLid"
                                                Param(0).Tipo = DbType.Boolean
                                                Param(0).Valor = True
                                                If Funções.BDActualizar("Inventario", Param, "UltInvTar = " & CodIntInventario) Then
                                                    InventarioConsolidado = True
                                                    Data.Enabled = False
                                                    Hora.Enabled = False
                                                    Incluir.Enabled = False
                                                    IncluirMenuItem.Enabled = False
                                                    Excluir.Enabled = False
                                                    ExcluirMenuItem.Enabled = False
                                                    Consolidar.Enabled = False
                                                    ConsolidarMenuItem.Enabled = False
                                                    Aplicar.Enabled = True
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' No counted line matched the list. The count can still be closed when
                        ' every line is already consolidated; otherwise a message is shown.
                        If Not String.IsNullOrEmpty(Data.DateValue) And Not String.IsNullOrEmpty(Hora.Text) Then
                            If IsDate(Data.DateValue & " " & Hora.Text) Then
                                Existe = False
                                If Propriedades.MotorBD = "JET" Then
                                    Sql = "AND (FlgCnsLid IS NULL OR FlgCnsLid = False)"
                                ElseIf Propriedades.MotorBD = "SQL" Then
                                    Sql = "AND (FlgCnsLid IS NULL OR FlgCnsLid = 0)"
                                End If
                                Sql = "SELECT CodArtigo FROM It_Inventario WHERE UltInvTar = " & CodIntInventario & " " & Sql
                                Using DSet2 As DataSet = Funções.BDSelect(Sql)
                                    If DSet2.Tables.Count <> 0 Then
                                        If DSet2.Tables(0).Rows.Count <> 0 Then
                                            Existe = True
                                        End If
                                    End If
                                    DSet2.Clear()
                                End Using
                                If Not Existe Then
                                    If MsgBox(Funções.LoadString("F2060"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                                        Dim Param(0) As Param
                                        Param(0).Campo = "FlgCnsLid"
                                        Param(0).Tipo = DbType.Boolean
                                        Param(0).Valor = True
                                        If Funções.BDActualizar("Inventario", Param, "UltInvTar = " & CodIntInventario) Then
                                            InventarioConsolidado = True
                                            Data.Enabled = False
                                            Hora.Enabled = False
                                            Incluir.Enabled = False
                                            IncluirMenuItem.Enabled = False
                                            Excluir.Enabled = False
                                            ExcluirMenuItem.Enabled = False
                                            Consolidar.Enabled = False
                                            ConsolidarMenuItem.Enabled = False
                                            Aplicar.Enabled = True
                                        End If
                                    End If
                                Else
                                    MsgBox(Funções.LoadString("F2061"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                End If
                            End If
                        End If
                    End If
                    DSet.Clear()
                End Using
            Else
                ' An empty list cannot be consolidated.
                MsgBox(Funções.LoadString("F2057"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        ' The dialog is disposed here because it was created without Using.
        FormConsolidar.Dispose()

        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub
    ''' <summary>
    ''' Removes the selected line from the count, unless its database row is flagged consolidated.
    ''' The row is matched by article code and by lot; an empty column 2 matches a null or empty
    ''' lot. After the delete, the selection stays on the same index or moves to the new last line,
    ''' and the percentage is recomputed.
    ''' </summary>
    Public Sub ExcluirArtigo()
        Dim Sql As String = String.Empty
        Dim FlgCnsLid As Boolean = False
        With LVArtigos
            If .SelectedItems.Count <> 0 Then
                Sql = "SELECT FlgCnsLid " &
                        "FROM It_Inventario " &
                        "WHERE UltInvTar = " & CodIntInventario & " AND CodArtigo = '" & Funções.FixString(.SelectedItems(0).Tag) & "' " &
                        IIf(Not String.IsNullOrEmpty(.SelectedItems(0).SubItems(2).Text), "AND CodLotArt = '" & Funções.FixString(.SelectedItems(0).SubItems(2).Text) & "'", "AND (CodLotArt IS NULL OR CodLotArt = '')")
                Using DSet As DataSet = Funções.BDSelect(Sql)
                    If DSet.Tables.Count <> 0 Then
                        If DSet.Tables(0).Rows.Count <> 0 Then
                            Try
                                If Not DSet.Tables(0).Rows(0).IsNull("FlgCnsLid") Then
                                    ' A missing row or a null flag counts as not consolidated, so
                                    ' the line can be removed.
                                    FlgCnsLid = DSet.Tables(0).Rows(0).Item("FlgCnsLid")
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                    DSet.Clear()
                End Using
                If Not FlgCnsLid Then
                    Dim Result As MsgBoxResult
                    Result = MsgBox(Funções.LoadString("F1097") & " " & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020"))
                    If Result = MsgBoxResult.Yes Then
                        Sql = "DELETE FROM It_Inventario WHERE UltInvTar = " & CodIntInventario & " AND CodArtigo = '" & Funções.FixString(LVArtigos.SelectedItems(0).Tag) & "' " &
                            IIf(Not String.IsNullOrEmpty(LVArtigos.SelectedItems(0).SubItems(2).Text), "AND CodLotArt = '" & Funções.FixString(LVArtigos.SelectedItems(0).SubItems(2).Text) & "'", "AND (CodLotArt IS NULL OR CodLotArt = '')")
                        If Funções.BDDelete(Sql) Then
                            Dim Index As Integer = .SelectedItems(0).Index
                            LVArtigos.Items.RemoveAt(Index)
                            ' Deleting index 4 of 5 lines leaves 4, so index 4 is out of range and
                            ' index 3 is selected. If the list becomes empty, nothing is selected.
                            If LVArtigos.Items.Count <> 0 Then
                                If LVArtigos.Items.Count <= Index Then
                                    Index = LVArtigos.Items.Count - 1
                                End If
                                LVArtigos.Items(Index).Selected = True
                                LVArtigos.Items(Index).Focused = True
                            End If
                            CalcularRealizado()
                            Funções.RedimListView(LVArtigos)
                            Aplicar.Enabled = True
                        End If
                    End If
                Else
                    MsgBox(Funções.LoadString("F2053"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            LVArtigos.Select()
            LVArtigos.Focus()
        End With
    End Sub
    ''' <summary>
    ''' Validates, then updates the header row that IncluirInventario created, so saving is always
    ''' an update keyed by the count id. The percentage comes from Realizado.Tag and the
    ''' consolidated flag from InventarioConsolidado. After the update, the matching item in
    ''' MovArmazem's list is refreshed. The return value reflects validation only; the update result
    ''' decides just whether that refresh happens.
    ''' </summary>
    Public Function GravarInventario() As Boolean
        Dim Parametros(6) As Param

        If ValidarDados() Then
            Parametros(0).Campo = "CodArmaze"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = Armazem.Tag
            Parametros(1).Campo = "DatInvTar"
            Parametros(1).Tipo = DbType.DateTime
            ' Date and time are joined as text, for example the date value followed by 14:30, and
            ' stored in the DateTime field.
            Parametros(1).Valor = Data.DateValue & " " & Hora.Text
            Parametros(2).Campo = "CodInvTar"
            Parametros(2).Tipo = DbType.String
            Parametros(2).Valor = CodInventario.Text
            Parametros(3).Campo = "DscInvTar"
            Parametros(3).Tipo = DbType.String
            Parametros(3).Valor = DscInventario.Text
            Parametros(4).Campo = "CodConta_"
            Parametros(4).Tipo = DbType.String
            Parametros(4).Valor = CodRubrica.Tag
            Parametros(5).Campo = "PctRlzInv"
            Parametros(5).Tipo = DbType.Double
            Parametros(5).Valor = Realizado.Tag
            Parametros(6).Campo = "FlgCnsLid"
            Parametros(6).Tipo = DbType.Boolean
            Parametros(6).Valor = InventarioConsolidado

            If Funções.BDActualizar("Inventario", Parametros, "UltInvTar = " & CodIntInventario) Then
                ' Open mode rewrites the item at Reg, the position this count was opened from.
                If Tag = "AbrirInventario" Then
                    With MovArmazem.ListView.Items(Reg)
                        .Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm")
                        .SubItems(1).Text = CodInventario.Text.Trim
                        .SubItems(2).Text = DscInventario.Text.Trim
                        .SubItems(3).Text = MyExtensions.ToDecimal(CDbl(Realizado.Tag))
                        .ForeColor = If(InventarioConsolidado, Color.Gray, SystemColors.ControlText)
                        .ImageIndex = If(InventarioConsolidado, 1, 0)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If
                If Tag = "IncluirInventario" Then
                    ' Create mode touches the parent list only when MovArmazem.RegConsolidado is
                    ' False and this count is not consolidated.
                    If Not MovArmazem.RegConsolidado And Not InventarioConsolidado Then
                        With MovArmazem.ListView
                            Dim LVItem = .Items.Cast(Of ListViewItem).FirstOrDefault(Function(X)
                                                                                         Return X.Tag = CodIntInventario
                                                                                     End Function)
                            If LVItem IsNot Nothing Then
                                With LVItem
                                    .Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm")
                                    .SubItems(1).Text = CodInventario.Text.Trim
                                    .SubItems(2).Text = DscInventario.Text.Trim
                                    .SubItems(3).Text = MyExtensions.ToDecimal(CDbl(Realizado.Tag))
                                    .ForeColor = If(InventarioConsolidado, Color.Gray, SystemColors.ControlText)
                                    .ImageIndex = If(InventarioConsolidado, 1, 0)
                                    .Selected = True
                                    .Focused = True
                                    .EnsureVisible()
                                End With
                            Else
                                ' A count saved for the first time is added to the parent list.
                                ' Its key and a label line are also appended to the parent's print
                                ' condition and filter text.
                                LVItem = New ListViewItem With {.Tag = CodIntInventario, .Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm")}
                                With LVItem
                                    .SubItems.Add(CodInventario.Text.Trim)
                                    .SubItems.Add(DscInventario.Text.Trim)
                                    .SubItems.Add(MyExtensions.ToDecimal(CDbl(Realizado.Tag)))
                                    .ForeColor = If(InventarioConsolidado, Color.Gray, SystemColors.ControlText)
                                    .ImageIndex = If(InventarioConsolidado, 1, 0)
                                End With
                                LVItem = .Items.Add(LVItem)
                                If LVItem IsNot Nothing Then
                                    LVItem.Selected = True
                                    LVItem.Focused = True
                                    LVItem.EnsureVisible()
                                End If
                                ' With a condition already present for key 7, saving key 9 gives
                                ' {Inventario.UltInvTar} = 7 OR {Inventario.UltInvTar} = 9 with a
                                ' trailing space.
                                MovArmazem.CondImprimir &= IIf(MovArmazem.CondImprimir = "", "", "OR ") & "{Inventario.UltInvTar} = " & CodIntInventario & " "
                                MovArmazem.FiltroMovArmazem &= IIf(MovArmazem.FiltroMovArmazem = "", "", Environment.NewLine) & Funções.LoadString("F2056") & " " & CodInventario.Text.Trim & " - " & DscInventario.Text.Trim
                            End If
                        End With
                    End If
                End If
            End If
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Configures the shared report dialog for this count only. Headers are ordered by date and
    ''' lines by the order chosen through the column headers. The filter label is set only when both
    ''' code and description are non-empty.
    ''' </summary>
    Public Sub ImprimirInventario()
        Dim OrdImprimir As OrdemImp
        With OrdImprimir
            .Tabela = "Inventario"
            .Campo = "DatInvTar"
            .Ordem = SortDirection.AscendingOrder
        End With
        With Principal.ImpInventarios
            .Condição = "{Inventario.UltInvTar} = " & CodIntInventario & " "
            .Filtro = If(CodInventario.Text.Trim <> "" And DscInventario.Text.Trim <> "", Funções.LoadString("F2056") & " " & CodInventario.Text.Trim & " - " & DscInventario.Text.Trim, "")
            .OrdImprimir = OrdImprimir
            .OrdImprimir1 = OrdemImpArtigo
            ' Option 2 is switched over to option 1 and then disabled, so it cannot be chosen for
            ' this report.
            If .Opcao2.Checked Then
                .Opcao1.Checked = True
            End If
            .Opcao2.Enabled = False
            .ShowDialog()
        End With
    End Sub
    ''' <summary>
    ''' Lets the user pick articles of this warehouse and adds a count line for each one not yet
    ''' present. Picks come from the multi-select list, skipping items with an empty Tag, or from
    ''' the first selected substitute. Two queries fetch the lot flag and the lots of all picked
    ''' codes at once. Each article gets one line per lot, or a single line without a lot, and
    ''' existing lines are selected instead of added.
    ''' </summary>
    Public Sub IncluirArtigo()
        Dim ListaArtigos As New List(Of String)
        Dim Sql As String = String.Empty
        Dim Codigos As String = String.Empty
        Dim Rows As DataRow() = Nothing
        Dim DSet1 As New DataSet
        Dim DSet2 As New DataSet
        ' This local Reg hides the navigation field of the same name, so the record position is
        ' not affected.
        Dim Reg As Integer = 0
        Dim Existe As Boolean = False
        Dim Param(4) As Param
        Dim Artigo As New Artigo
        Dim Encontrado As Boolean = False
        With Principal.SelArtigosArmazem
            .Armazem = Armazem.Tag
            .SelArmazem = False
            .MultiArtigos = True
            .CodigoOT = ""
            .CódigoObjecto = ""
            If .ShowDialog() = DialogResult.OK Then
                Cursor = Cursors.WaitCursor
                ' ObjPrincipal tells which of the picker's lists the choice was made in.
                If .ObjPrincipal = .LVParam.Name Then
                    For Each LVItem As ListViewItem In .LVParam.SelectedItems
                        If Not String.IsNullOrEmpty(LVItem.Tag) Then
                            ListaArtigos.Add(LVItem.Tag)
                        End If
                    Next
                ElseIf .ObjPrincipal = .LVSubstitutos.Name Then
                    ListaArtigos.Add(.LVSubstitutos.SelectedItems.Item(0).Text)
                End If
                If ListaArtigos.Count <> 0 Then
                    For Each CodArtigo In ListaArtigos
                        ' Builds the quoted IN list; codes A1 and B2 give 'A1', 'B2'.
                        Codigos &= IIf(Codigos = "", "'", ", '") & Funções.FixString(CodArtigo) & "'"
                    Next
                    Sql = "SELECT CodArtigo, FlgArtLot FROM Artigos WHERE CodArmaze = '" & Funções.FixString(Armazem.Tag) & "' AND CodArtigo IN (" & Codigos & ")"
                    DSet1 = Funções.BDSelect(Sql)
                    Sql = "SELECT CodLotArt, CodArtigo FROM Lotes WHERE CodArmaze = '" & Funções.FixString(Armazem.Tag) & "' AND CodArtigo IN (" & Codigos & ") ORDER BY CodArtigo, CodLotArt"
                    DSet2 = Funções.BDSelect(Sql)
                End If

                For Each CodArtigo In ListaArtigos
                    Encontrado = False
                    Existe = False
                    Dim NovoLVItem As New ListViewItem
                    If DSet1.Tables.Count <> 0 Then
                        Rows = DSet1.Tables(0).Select("CodArtigo = '" & Funções.FixString(CodArtigo) & "'")
                        If Rows.Length <> 0 Then
                            Try
                                If Not Rows(0).IsNull("FlgArtLot") AndAlso CBool(Rows(0).Item("FlgArtLot")) Then
                                    Existe = True
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                    ' A lot article gets a line for each non-empty lot code in this warehouse. A
                    ' lot already listed is selected instead.
                    If Existe Then
                        Rows = DSet2.Tables(0).Select("CodArtigo = '" & Funções.FixString(CodArtigo) & "'")
                        If Rows.Length <> 0 Then
                            Try
                                For Each row As DataRow In Rows
                                    If Not row.IsNull("CodLotart") AndAlso row.Item("CodLotArt") <> "" Then
                                        NovoLVItem = LVArtigos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X)
                                                                                                              Return X.Tag = CodArtigo AndAlso X.SubItems(2).Text = row.Item("CodLotArt")
                                                                                                          End Function)
                                        If NovoLVItem IsNot Nothing Then
                                            Reg = NovoLVItem.Index
                                            If Reg <> -1 Then
                                                LVArtigos.Items(Reg).Selected = True
                                                LVArtigos.Items(Reg).Focused = True
                                                LVArtigos.Items(Reg).EnsureVisible()
                                                Encontrado = True
                                            End If
                                        End If
                                        If Not Encontrado Then
                                            Artigo.CodArtigo = CodArtigo
                                            Funções.CarregarArtigoArmazem(Artigo, Armazem.Tag, Principal.Utilizador)
                                            ' New lines start uncounted and unconsolidated.
                                            ' Quantity, cost and date are left to the line dialog.
                                            Param(0).Campo = "UltInvTar"
                                            Param(0).Tipo = DbType.Double
                                            Param(0).Valor = CodIntInventario
                                            Param(1).Campo = "CodArtigo"
                                            Param(1).Tipo = DbType.String
                                            Param(1).Valor = Artigo.CodArtigo
                                            Param(2).Campo = "CodLotArt"
                                            Param(2).Tipo = DbType.String
                                            Param(2).Valor = row.Item("CodLotArt")
                                            Param(3).Campo = "FlgContdo"
                                            Param(3).Tipo = DbType.Boolean
                                            Param(3).Valor = False
                                            Param(4).Campo = "FlgCnsLid"
                                            Param(4).Tipo = DbType.Boolean
                                            Param(4).Valor = False
                                            If Funções.BDInserir("It_Inventario", Param) Then
                                                ' The new list item fills the seven columns, with
                                                ' date, quantity and cost blank until counted. Its
                                                ' Tag is the article code.
                                                NovoLVItem = New ListViewItem With {.Tag = Artigo.CodArtigo, .Text = ""}
                                                With NovoLVItem
                                                    .SubItems.Add(Artigo.Texto)
                                                    .SubItems.Add(row.Item("CodLotArt"))
                                                    .SubItems.Add(Artigo.Localização)
                                                    .SubItems.Add("")
                                                    .SubItems.Add(Artigo.UndArtigo)
                                                    .SubItems.Add("")
                                                    .ImageIndex = 0
                                                End With
                                                NovoLVItem = LVArtigos.Items.Add(NovoLVItem)
                                                If NovoLVItem IsNot Nothing Then
                                                    NovoLVItem.Selected = True
                                                    NovoLVItem.Focused = True
                                                    NovoLVItem.EnsureVisible()
                                                End If
                                                Aplicar.Enabled = True
                                            End If
                                        End If
                                    End If
                                Next
                            Catch ex As Exception

                            End Try
                        End If
                    Else
                        ' A plain article is matched by code alone. If it is present it is
                        ' selected; otherwise a line with an empty lot is inserted.
                        NovoLVItem = LVArtigos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X)
                                                                                              Return X.Tag = CodArtigo
                                                                                          End Function)
                        If NovoLVItem IsNot Nothing Then
                            Reg = NovoLVItem.Index
                            If Reg <> -1 Then
                                LVArtigos.Items(Reg).Selected = True
                                LVArtigos.Items(Reg).Focused = True
                                LVArtigos.Items(Reg).EnsureVisible()
                                Encontrado = True
                            End If
                        End If
                        If Not Encontrado Then
                            Artigo.CodArtigo = CodArtigo
                            Funções.CarregarArtigoArmazem(Artigo, Armazem.Tag, Principal.Utilizador)
                            Param(0).Campo = "UltInvTar"
                            Param(0).Tipo = DbType.Double
                            Param(0).Valor = CodIntInventario
                            Param(1).Campo = "CodArtigo"
                            Param(1).Tipo = DbType.String
                            Param(1).Valor = Artigo.CodArtigo
                            Param(2).Campo = "CodLotArt"
                            Param(2).Tipo = DbType.String
                            Param(2).Valor = ""
                            Param(3).Campo = "FlgContdo"
                            Param(3).Tipo = DbType.Boolean
                            Param(3).Valor = False
                            Param(4).Campo = "FlgCnsLid"
                            Param(4).Tipo = DbType.Boolean
                            Param(4).Valor = False
                            If Funções.BDInserir("It_Inventario", Param) Then
                                NovoLVItem = New ListViewItem With {.Tag = Artigo.CodArtigo, .Text = ""}
                                With NovoLVItem
                                    .SubItems.Add(Artigo.Texto)
                                    .SubItems.Add("")
                                    .SubItems.Add(Artigo.Localização)
                                    .SubItems.Add("")
                                    .SubItems.Add(Artigo.UndArtigo)
                                    .SubItems.Add("")
                                    .ImageIndex = 0
                                End With
                                NovoLVItem = LVArtigos.Items.Add(NovoLVItem)
                                If NovoLVItem IsNot Nothing Then
                                    NovoLVItem.Selected = True
                                    NovoLVItem.Focused = True
                                    NovoLVItem.EnsureVisible()
                                End If
                                Aplicar.Enabled = True
                            End If
                        End If
                    End If
                Next
                ' New lines count as not done, so the percentage is recomputed and written after
                ' all picks are handled.
                CalcularRealizado()
                Funções.RedimListView(LVArtigos)
                DSet1.Clear()
                DSet2.Clear()
                Cursor = Cursors.Default
            End If
        End With
        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub
    ''' <summary>
    ''' Allocates a new count key and inserts a header row holding only that key. GravarInventario's
    ''' update fills the other fields later, and ApagarInventario removes the row if the new count
    ''' is abandoned.
    ''' </summary>
    Public Function IncluirInventario() As Boolean
        Dim Param(0) As Param

        CodIntInventario = Funções.CalcularCódigoInventario()

        Param(0).Campo = "UltInvTar"
        Param(0).Tipo = DbType.Double
        Param(0).Valor = CodIntInventario

        If Funções.BDInserir("Inventario", Param) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Rebuilds the article list from this count's lines in this warehouse. Items are built in a
    ''' separate list and added with one AddRange.
    ''' </summary>
    Public Sub LerArtigos()
        Dim LVItems As New List(Of ListViewItem)
        Dim LVItem As ListViewItem
        Dim Sql As String

        LVArtigos.Items.Clear()
        ' The comparer is detached and drawing suspended during the fill. Putting the comparer
        ' back at the end re-sorts the whole list once.
        LVArtigos.ListViewItemSorter = Nothing
        LVArtigos.BeginUpdate()
        Sql = "SELECT It_Inventario.DatInvTar, It_Inventario.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", It_Inventario.CodLotArt, Artigos.LocLzcArt, It_Inventario.QtdInvTar, MestreArtigos.UndArtigo, It_Inventario.CstInvTar, It_Inventario.FlgContdo, It_Inventario.FlgCnsLid " &
                "FROM ((It_Inventario LEFT JOIN MestreArtigos ON It_Inventario.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Artigos ON It_Inventario.CodArtigo = Artigos.CodArtigo) " &
                "WHERE It_Inventario.UltInvTar = " & CodIntInventario & " AND Artigos.CodArmaze = '" & Funções.FixString(Armazem.Tag) & "'"
        Using DSet As DataSet = Funções.BDSelect(Sql)
            If DSet.Tables.Count <> 0 Then
                Try
                    For Each DRow As DataRow In DSet.Tables(0).Rows
                        ' Date, quantity and cost are shown only for counted lines. An uncounted
                        ' line leaves them blank, which CalcularRealizado reads as not done.
                        Dim Contado As Boolean = If(Not DRow.IsNull("FlgContdo"), DRow.Item("FlgContdo"), False)
                        LVItem = New ListViewItem With {.Text = If(Contado AndAlso Not DRow.IsNull("DatInvTar"), CDate(DRow.Item("DatInvTar")).ToString(Propriedades.DateFormat & " HH:mm"), "")}
                        LVItem.Tag = ""
                        Dim DscArtigo As String = ""
                        If Not DRow.IsNull("CodArtigo") Then
                            If DRow.Item("CodArtigo") <> "" Then
                                LVItem.Tag = DRow.Item("CodArtigo")
                                ' Column 1 joins the code with the description text from
                                ' DscMestreArtigos.
                                DscArtigo = DRow.Item("CodArtigo") & DscParam.DscMestreArtigos(DRow, Idioma, True)
                            End If
                        End If
                        LVItem.SubItems.Add(DscArtigo)
                        LVItem.SubItems.Add(If(Not DRow.IsNull("CodLotArt"), DRow.Item("CodLotArt"), ""))
                        LVItem.SubItems.Add(If(Not DRow.IsNull("LocLzcArt"), DRow.Item("LocLzcArt"), ""))
                        If Contado Then
                            LVItem.SubItems.Add(MyExtensions.ToDecimal(CDbl(If(Not DRow.IsNull("QtdInvTar"), DRow.Item("QtdInvTar"), 0))))
                        Else
                            LVItem.SubItems.Add("")
                        End If
                        LVItem.SubItems.Add(If(Not DRow.IsNull("UndArtigo"), DRow.Item("UndArtigo"), ""))
                        If Contado Then
                            ' Cost is shown with three decimals; 1234.5 becomes 1,234.500 where
                            ' the comma is the group separator.
                            LVItem.SubItems.Add(CDbl(If(Not DRow.IsNull("CstInvTar"), DRow.Item("CstInvTar"), 0)).ToString("#,##0.000"))
                        Else
                            LVItem.SubItems.Add("")
                        End If
                        ' A consolidated count greys every line; otherwise each line follows its
                        ' own FlgCnsLid.
                        If InventarioConsolidado Then
                            LVItem.ForeColor = Color.Gray
                            LVItem.ImageIndex = 1
                        Else
                            Dim FlgCnsLid As Boolean = If(Not DRow.IsNull("FlgCnsLid"), CBool(DRow.Item("FlgCnsLid")), False)
                            LVItem.ForeColor = If(FlgCnsLid, Color.Gray, SystemColors.ControlText)
                            LVItem.ImageIndex = If(FlgCnsLid, 1, 0)
                        End If

                        LVItems.Add(LVItem)
                    Next
                    LVArtigos.Items.AddRange(LVItems.ToArray)
                Catch ex As Exception
                    ' An error while building items is shown in the error dialog. No item is added
                    ' in that case, because AddRange comes last in the Try.
                    Dim Erro As New Erro With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            DSet.Clear()
        End Using
        LVArtigos.ListViewItemSorter = CSListagem
        LVArtigos.EndUpdate()
        Funções.RedimListView(LVArtigos)
    End Sub
    ''' <summary>
    ''' Loads the header of CodIntInventario into the fields and then its lines. Editing controls
    ''' are enabled only for an unconsolidated count.
    ''' </summary>
    Public Sub LerInventario()
        Dim Sql As String = String.Empty

        ' Alterar stays False until the end, so filling the fields does not enable Aplicar.
        Alterar = False

        Realizado.Tag = 0
        Realizado.Text = MyExtensions.ToDecimal(CDbl(0))
        LVArtigos.Items.Clear()

        Sql = "SELECT DatInvTar, CodInvTar, DscInvTar, CodConta_, FlgCnsLid " &
                "FROM Inventario " &
                "WHERE UltInvTar = " & CodIntInventario
        Using DSet As DataSet = Funções.BDSelect(Sql)
            If DSet.Tables.Count <> 0 Then
                If DSet.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DSet.Tables(0).Rows(0)
                            Data.DateValue = If(Not .IsNull("DatInvTar"), CDate(.Item("DatInvTar")).ToString(Propriedades.DateFormat), "")
                            ' The single DatInvTar value is split into the date field and the
                            ' HH:mm time field.
                            Hora.Text = If(Not .IsNull("DatInvTar"), CDate(.Item("DatInvTar")).ToString("HH:mm"), "")
                            CodInventario.Text = If(Not .IsNull("CodInvTar"), .Item("CodInvTar"), "")
                            DscInventario.Text = If(Not .IsNull("DscInvTar"), .Item("DscInvTar"), "")
                            ' The account code goes into Tag, and CarregarRubrica turns it into
                            ' the displayed text.
                            CodRubrica.Tag = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                            CarregarRubrica()
                            InventarioConsolidado = If(Not .IsNull("FlgCnsLid"), .Item("FlgCnsLid"), False)
                            Data.Enabled = Not InventarioConsolidado
                            Hora.Enabled = Not InventarioConsolidado
                            Incluir.Enabled = Not InventarioConsolidado
                            IncluirMenuItem.Enabled = Not InventarioConsolidado
                            Excluir.Enabled = Not InventarioConsolidado
                            ExcluirMenuItem.Enabled = Not InventarioConsolidado
                            Consolidar.Enabled = Not InventarioConsolidado
                            ConsolidarMenuItem.Enabled = Not InventarioConsolidado
                        End With
                    Catch ex As Exception
                        Dim Erro As New Erro With {.Produto = Principal.Produto}
                        Erro.CodErro.Text = ex.Message
                        Erro.ShowDialog()
                    End Try
                    ' Lines are read only when the header row exists.
                    LerArtigos()
                End If
            End If
            DSet.Clear()
        End Using

        ' Runs even when no header was found, writing the resulting percentage back.
        CalcularRealizado()

        Alterar = True
    End Sub
    ''' <summary>
    ''' Opens the single-choice account picker, starting at the current code when there is one. On
    ''' OK, the selected node's Tag becomes the code and the record is loaded.
    ''' </summary>
    Public Sub SeleccionarRubrica()
        With Principal.SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True
            If CodRubrica.Tag <> "" Then
                .Nível1 = CodRubrica.Tag
            End If
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Checks run in order and stop at the first failure, showing a message and focusing the field.
    ''' The order is: date present and valid, time present, date and time valid together, not later
    ''' than now, code present, and code not used by another count of the same warehouse.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        ' Validar data
        If String.IsNullOrEmpty(Data.DateValue.Trim) Then
            MsgBox(Funções.LoadString("F2048"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        End If
        If Not IsDate(Data.DateValue) Then
            MsgBox(Funções.LoadString("F2049"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        End If
        ' Validar hora
        If String.IsNullOrEmpty(Hora.Text.Trim) Then
            MsgBox(Funções.LoadString("F2050"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        End If
        If Not IsDate(Data.DateValue & " " & Hora.Text) Then
            MsgBox(Funções.LoadString("F2051"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        End If
        ' The joined text is converted for the comparison; a count at 10:30 today is rejected when
        ' it is 10:00.
        If Date.Compare(Data.DateValue & " " & Hora.Text, Now) > 0 Then
            MsgBox(Funções.LoadString("F2013"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        End If
        ' Validar código de inventário
        If String.IsNullOrEmpty(CodInventario.Text.Trim()) Then
            MsgBox(Funções.LoadString("F2054"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodInventario.Focus()
            Return False
        End If
        ' The count's own row is excluded, so saving it again keeps its code.
        Dim Sql As String = "SELECT CodInvTar " &
                "FROM Inventario " &
                "WHERE UltInvTar <> " & CodIntInventario & " AND CodInvTar = '" & Funções.FixString(CodInventario.Text) & "' AND CodArmaze = '" & Funções.FixString(Armazem.Tag) & "'"
        Using DSet As DataSet = Funções.BDSelect(Sql)
            If DSet.Tables.Count <> 0 Then
                If DSet.Tables(0).Rows.Count <> 0 Then
                    MsgBox(Funções.LoadString("F2055"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    DSet.Clear()
                    CodInventario.Focus()
                    Return False
                End If
            End If
            DSet.Clear()
        End Using

        Return True
    End Function
    Public Function VerificarInventario(CodArtigo As String, DatMovimento As Date, QtdMovimento As Double) As Boolean
        Dim Param(7) As Param
        Dim ResultadoOK As Boolean

        ' The id goes into the field rather than a local variable, so ApagarInventarioVal can find
        ' it after this method returns.
        CodIntInventarioVal = Funções.CalcularCódigoMovimento() ' Código do movimento
        ' Inserir movimento de inventário
        Param(0).Campo = "UltMovMto"
        Param(0).Tipo = DbType.Double
        Param(0).Valor = CodIntInventarioVal
        Param(1).Campo = "CodMovMto"
        Param(1).Tipo = DbType.String
        Param(1).Valor = "I"
        Param(2).Campo = "DatMovMto"
        Param(2).Tipo = DbType.DateTime
        Param(2).Valor = DatMovimento
        Param(3).Campo = "UltInvTar"
        Param(3).Tipo = DbType.Double
        Param(3).Valor = CodIntInventario
        Param(4).Campo = "CodArmaze"
        Param(4).Tipo = DbType.String
        Param(4).Valor = Armazem.Tag
        Param(5).Campo = "CodArtigo"
        Param(5).Tipo = DbType.String
        Param(5).Valor = CodArtigo
        Param(6).Campo = "QtdTotArt"
        Param(6).Tipo = DbType.Double
        Param(6).Valor = QtdMovimento
        Param(7).Campo = "FlgCnsLid"
        Param(7).Tipo = DbType.Boolean
        Param(7).Valor = False

        ' The shared check runs only after the trial row exists, so it sees the counted quantity.
        If Funções.BDInserir("Movimentos", Param) Then
            ResultadoOK = Funções.VerificarMovArtigo(Armazem.Tag, CodArtigo)
        Else
            ResultadoOK = False
        End If

        Return ResultadoOK
    End Function
    ''' <summary>
    ''' Lot version of the trial check. The row goes into MovLotes and its id into
    ''' CodIntInventarioLotes, where ApagarInventarioLotes later deletes it. Returns the lot check's
    ''' result, or False when the insert fails.
    ''' </summary>
    Public Function VerificarInventarioLote(CodArtigo As String, DatMovimento As Date, QtdMovimento As Double, CodLote As String) As Boolean
        Dim Param(8) As Param
        Dim ResultadoOK As Boolean
        Dim CodMovimento As Integer

        CodMovimento = Funções.CalcularCódigoMovimentoLote() ' Código do movimento
        ' Inserir movimento de inventário
        Param(0).Campo = "UltMovLot"
        Param(0).Tipo = DbType.Double
        Param(0).Valor = CodMovimento
        Param(1).Campo = "CodMovMto"
        Param(1).Tipo = DbType.String
        Param(1).Valor = "I"
        Param(2).Campo = "DatMovMto"
        Param(2).Tipo = DbType.DateTime
        Param(2).Valor = DatMovimento
        Param(3).Campo = "UltInvTar"
        Param(3).Tipo = DbType.Double
        Param(3).Valor = CodIntInventario
        Param(4).Campo = "CodLotArt"
        Param(4).Tipo = DbType.String
        Param(4).Valor = CodLote
        Param(5).Campo = "CodArmaze"
        Param(5).Tipo = DbType.String
        Param(5).Valor = Armazem.Tag
        Param(6).Campo = "CodArtigo"
        Param(6).Tipo = DbType.String
        Param(6).Valor = CodArtigo
        Param(7).Campo = "QtdTotArt"
        Param(7).Tipo = DbType.Double
        Param(7).Valor = QtdMovimento
        Param(8).Campo = "FlgCnsLid"
        Param(8).Tipo = DbType.Boolean
        Param(8).Valor = False

        ' The id is recorded only when the insert succeeds, so a failed insert leaves nothing to
        ' delete.
        If Funções.BDInserir("MovLotes", Param) Then
            CodIntInventarioLotes.Add(CodMovimento)
            ResultadoOK = Funções.VerificarMovArtigoLote(Armazem.Tag, CodArtigo, CodLote)
        Else
            ResultadoOK = False
        End If

        Return ResultadoOK
    End Function
End Class
