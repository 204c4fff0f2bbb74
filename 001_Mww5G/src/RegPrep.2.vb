' Drives a form that edits one Prep record in one of five modes, chosen by the string in Me.Tag:
' AbrirPrepFMP and AbrirPrepOT open an existing record, IncluirPrepFMP and IncluirPrepOT create
' one, and IncluirPrepOTProxima loads one through LerPrepOTProxima. Load localises every caption,
' builds four sortable lists for labour, articles, others and documents, then reads or creates the
' record for the mode and recalculates the three costs. The Alterar flag and RegBloqueado decide
' when edits enable Aplicar. In the two Incluir modes a record is created when the form loads, so
' Cancelar and closing delete it again, and Aplicar saves it and then creates the next one.
Imports VB = Microsoft.VisualBasic
Partial Public Class RegPrep
    Inherits System.Windows.Forms.Form

    Public WithEvents LVDocumentos As WindowsControl.ListViewMWW
    Public WithEvents TDM As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Deletes the record created at load only in the two Incluir modes, and only when
    ''' FechadoPeloUtilizador returns True; the open modes and IncluirPrepOTProxima close with
    ''' nothing deleted.
    ''' </summary>
    Private Sub RegPrep_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            If Me.Tag = "IncluirPrepFMP" Then
                ' DialogResult becomes Cancel when the delete succeeds and None when it fails.
                If ApagarPrepFMP() Then DialogResult = System.Windows.Forms.DialogResult.Cancel Else DialogResult = System.Windows.Forms.DialogResult.None
            End If
            If Me.Tag = "IncluirPrepOT" Then
                If ApagarPrepOT() Then DialogResult = System.Windows.Forms.DialogResult.Cancel Else DialogResult = System.Windows.Forms.DialogResult.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters: captions and list columns are set up first, then the record is read or
    ''' created, and only then are the costs calculated from the filled lists.
    ''' </summary>
    Private Sub RegPrep_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Ficheiros = Propriedades.Ficheiros
        Idioma = Propriedades.Idioma
        With Funções
            Text = .LoadString("F2573")
            LBCodPrep.Text = .LoadString("F0181") & ":"
            LBDscPrep.Text = .LoadString("F0137") & ":"
            LBTDM.Text = .LoadString("F0277") & ":"
            CBPrep.Text = .LoadString("F2574")
            TabTarefas.Text = .LoadString("F0284")
            TabMaoObra.Text = .LoadString("F0044")
            LBCustoMaoObra.Text = .LoadString("F0127") & ":"
            LBCustoTotalMaoObra.Text = .LoadString("F0672") & ":"
            TabArtigos.Text = .LoadString("F0431")
            LBCustoArtigos.Text = .LoadString("F0673") & ":"
            LBCustoTotalArtigos.Text = .LoadString("F0672") & ":"
            TabOutros.Text = .LoadString("F0674")
            LBCustoOutros.Text = .LoadString("F0675") & ":"
            LBCustoTotalOutros.Text = .LoadString("F0672") & ":"
            TabDocumentos.Text = .LoadString("F0224")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
            Ver.Text = .LoadString("F0508")
        End With
        ' Mão-de-obra
        LV1 = LVMaoObra
        ' Each of the four lists is cleared, given its localised columns, and bound to its own
        ' sorter on column 0, ascending, with the Data and Numeric flags off, before RedimListView
        ' runs on it.
        With LVMaoObra
            .Clear()
            .Columns.Add(Funções.LoadString("F0273"), 320, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0286"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0128"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 80, HorizontalAlignment.Left)
            CSMaoObra.Data = False
            CSMaoObra.Numeric = False
            CSMaoObra.SortColumn = 0
            CSMaoObra.Order = SortOrder.Ascending
            .ListViewItemSorter = CSMaoObra
            .Sort()
        End With
        Funções.RedimListView(LVMaoObra)
        ' Artigos
        LV2 = LVArtigos
        With LVArtigos
            .Clear()
            .Columns.Add(Funções.LoadString("F0181"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 210, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0117"), 50, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0128"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 80, HorizontalAlignment.Left)
            CSArtigos.Data = False
            CSArtigos.Numeric = False
            CSArtigos.SortColumn = 0
            CSArtigos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSArtigos
            .Sort()
        End With
        Funções.RedimListView(LVArtigos)
        ' Outros
        LV3 = LVOutros
        With LVOutros
            .Clear()
            .Columns.Add(Funções.LoadString("F0181"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0013"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 230, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0128"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0054"), 80, HorizontalAlignment.Left)
            CSOutros.Data = False
            CSOutros.Numeric = False
            CSOutros.SortColumn = 0
            CSOutros.Order = SortOrder.Ascending
            .ListViewItemSorter = CSOutros
            .Sort()
        End With
        Funções.RedimListView(LVOutros)
        ' Documentos
        LV4 = LVDocumentos
        With LVDocumentos
            .Clear()
            .Columns.Add(Funções.LoadString("F1663"), 130, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0256") & " / " & Funções.LoadString("F5224"), 400, HorizontalAlignment.Left)
            CSDocumentos.Data = False
            CSDocumentos.Numeric = False
            CSDocumentos.SortColumn = 0
            CSDocumentos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSDocumentos
            .Sort()
        End With
        Funções.RedimListView(LVDocumentos)
        ' When CopiarDocumentos is True, adding a document stays possible only if PastaDocumentos
        ' exists on disk; when it is False the button keeps its designer state.
        If Ficheiros.CopiarDocumentos = True Then
            IncluirDocumento.Enabled = System.IO.Directory.Exists(Ficheiros.PastaDocumentos)
        End If
        With ToolTip
            .SetToolTip(IncluirMaoObra, Funções.LoadString("F0047"))
            .SetToolTip(IncluirArtigo, Funções.LoadString("F0047"))
            .SetToolTip(IncluirOutros, Funções.LoadString("F0047"))
            .SetToolTip(IncluirDocumento, Funções.LoadString("F0047"))
            .SetToolTip(AbrirMaoObra, Funções.LoadString("F0086"))
            .SetToolTip(AbrirArtigo, Funções.LoadString("F0086"))
            .SetToolTip(AbrirOutros, Funções.LoadString("F0086"))
            .SetToolTip(AbrirDocumento, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirMaoObra, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirArtigo, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirOutros, Funções.LoadString("F0089"))
            .SetToolTip(ExcluirDocumento, Funções.LoadString("F0089"))
            .SetToolTip(VerDocumento, Funções.LoadString("F0508"))
        End With
        ' Fills UtilizadorNormaMateriais for the current Principal.Utilizador before any record is
        ' read.
        UtilizadorNormaMateriais.AddRange(Funções.CarregarUtilizadorNormaMateriais(Principal.Utilizador))
        ' In the open modes the CBPrep row is hidden, so the tab control and the three buttons
        ' move up 20 pixels and the form shrinks by 20. Moving the form down by half that, 10,
        ' keeps its vertical centre where it was.
        If Me.Tag = "AbrirPrepFMP" Then
            CodPrep.Enabled = False
            CBPrep.Visible = False
            TB1.Location = New System.Drawing.Point(TB1.Location.X, TB1.Location.Y - 20)
            OK.Location = New System.Drawing.Point(OK.Location.X, OK.Location.Y - 20)
            Cancelar.Location = New System.Drawing.Point(Cancelar.Location.X, Cancelar.Location.Y - 20)
            Aplicar.Location = New System.Drawing.Point(Aplicar.Location.X, Aplicar.Location.Y - 20)
            Me.Size = New System.Drawing.Size(Me.Width, Me.Height - 20)
            Me.Location = New System.Drawing.Point(Me.Location.X, Me.Location.Y + 10)
            ' Takes the record key from the Tag of the first selected item in RegFMP.LV4, so that
            ' list must have a selection when this form opens; CInt throws if the Tag is not
            ' numeric.
            CodIntPrep = CInt(RegFMP.LV4.SelectedItems.Item(0).Tag)
            LerPrepFMP()
            ' Reading the record fires TextChanged, which may enable Aplicar, so it is disabled
            ' again afterwards so the form starts unchanged.
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirPrepOT" Then
            CodPrep.Enabled = False
            CBPrep.Visible = False
            TB1.Location = New System.Drawing.Point(TB1.Location.X, TB1.Location.Y - 20)
            OK.Location = New System.Drawing.Point(OK.Location.X, OK.Location.Y - 20)
            Cancelar.Location = New System.Drawing.Point(Cancelar.Location.X, Cancelar.Location.Y - 20)
            Aplicar.Location = New System.Drawing.Point(Aplicar.Location.X, Aplicar.Location.Y - 20)
            Me.Size = New System.Drawing.Size(Me.Width, Me.Height - 20)
            Me.Location = New System.Drawing.Point(Me.Location.X, Me.Location.Y + 10)
            ' The OT variant takes its key from the first selected item of RegOT.LV11, with the
            ' same selection precondition.
            CodIntPrep = CInt(RegOT.LV11.SelectedItems.Item(0).Tag)
            LerPrepOT()
            ' A locked record, as reported by LerPrepOT, disables every include, delete and OK
            ' button, so it can be viewed but not changed or saved.
            If RegBloqueado = True Then
                Incluir.Enabled = False
                IncluirMaoObra.Enabled = False
                IncluirArtigo.Enabled = False
                IncluirOutros.Enabled = False
                IncluirDocumento.Enabled = False
                Excluir.Enabled = False
                ExcluirMaoObra.Enabled = False
                ExcluirArtigo.Enabled = False
                ExcluirOutros.Enabled = False
                ExcluirDocumento.Enabled = False
                OK.Enabled = False
            End If
            Aplicar.Enabled = False
        End If
        ' Creates the record straight away. If that fails, DialogResult is set to Cancel, but the
        ' rest of this block still runs.
        If Me.Tag = "IncluirPrepFMP" Then
            Text = Funções.LoadString("F2537")
            ' Whether the CBPrep check box can be used depends on access right WIZ304 for the
            ' current user.
            CBPrep.Enabled = Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", False)
            If IncluirPrepFMP() = False Then DialogResult = System.Windows.Forms.DialogResult.Cancel
            ' Resets the TDM box to zero in both its Tag and its formatted text, so a new record
            ' starts with no value carried over.
            TDM.Tag = 0
            TDM.Text = MyExtensions.ToDecimal(0.0)
            CalcularCustoMaoObra()                              ' Calcular o custo em mão-de-obra
            CalcularCustoArtigos()                              ' Calcular o custo em artigos
            CalcularCustoOutros()                               ' Calcular o custo em outros
            Aplicar.Enabled = False
        End If
        If Me.Tag = "IncluirPrepOT" Then
            Text = Funções.LoadString("F2537")
            CBPrep.Enabled = Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", False)
            If IncluirPrepOT() = False Then DialogResult = System.Windows.Forms.DialogResult.Cancel
            TDM.Tag = 0
            TDM.Text = MyExtensions.ToDecimal(0.0)
            CalcularCustoMaoObra()                              ' Calcular o custo em mão-de-obra
            CalcularCustoArtigos()                              ' Calcular o custo em artigos
            CalcularCustoOutros()                               ' Calcular o custo em outros
            Aplicar.Enabled = False
        End If
        ' The Proxima flow loads its data with LerPrepOTProxima rather than creating a record, and
        ' never calls ApagarPrep, so Cancelar only closes.
        If Me.Tag = "IncluirPrepOTProxima" Then
            Text = Funções.LoadString("F2537") & " - " & Funções.LoadString("F3897")
            CBPrep.Enabled = Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", False)
            LerPrepOTProxima()
            CalcularCustoMaoObra()                              ' Calcular o custo em mão-de-obra
            CalcularCustoArtigos()                              ' Calcular o custo em artigos
            CalcularCustoOutros()                               ' Calcular o custo em outros
            ' Aplicar is hidden in this mode, and Cancelar and OK are moved to fixed x positions
            ' 525 and 444 to fill its place.
            Aplicar.Visible = False
            Cancelar.Location = New System.Drawing.Point(525, Cancelar.Location.Y)
            OK.Location = New System.Drawing.Point(444, OK.Location.Y)
        End If
    End Sub

    ''' <summary>
    ''' Tab indexes 1 to 4 map to labour, articles, others and documents; any other index, such as
    ''' 0, does nothing.
    ''' </summary>
    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abrir.Click
        If TB1.SelectedIndex = 1 Then
            AbrirRegMaoObra()
        ElseIf TB1.SelectedIndex = 2 Then
            AbrirRegArtigo()
        ElseIf TB1.SelectedIndex = 3 Then
            AbrirRegOutro()
        ElseIf TB1.SelectedIndex = 4 Then
            AbrirRegDocumento()
        End If
    End Sub

    Private Sub AbrirArtigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirArtigo.Click
        AbrirRegArtigo()
    End Sub

    Private Sub AbrirDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirDocumento.Click
        AbrirRegDocumento()
    End Sub

    Private Sub AbrirMaoObra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirMaoObra.Click
        AbrirRegMaoObra()
    End Sub

    Private Sub AbrirOutros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirOutros.Click
        AbrirRegOutro()
    End Sub

    ''' <summary>
    ''' Each mode saves only if the user passes the access check for its kind: PAR002 for FMP and
    ''' MAN001 for OT. IncluirPrepOTProxima has no branch because Aplicar is hidden in that mode.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        Me.Cursor = Cursors.WaitCursor
        If Me.Tag = "AbrirPrepFMP" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                ' Aplicar is disabled only when the save succeeds, so after a failed save the user
                ' can try again.
                If GravarPrepFMP() Then Aplicar.Enabled = False
            End If
        End If
        If Me.Tag = "AbrirPrepOT" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If GravarPrepOT() Then Aplicar.Enabled = False
            End If
        End If
        If Me.Tag = "IncluirPrepFMP" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If GravarPrepFMP() Then
                    ' Alterar is cleared while the form is emptied, so the TextChanged events the
                    ' resets raise do not enable Aplicar again. It is set back once the next new
                    ' record exists.
                    Alterar = False
                    CodPrep.Text = ""
                    DscPrep.Text = ""
                    TDM.Tag = 0
                    TDM.Text = MyExtensions.ToDecimal(0.0)
                    Tarefas.Text = ""
                    LVMaoObra.Items.Clear()
                    LVArtigos.Items.Clear()
                    LVOutros.Items.Clear()
                    ' The costs are recalculated after the lists are cleared, so the cost fields
                    ' and their shared total fall back to the values for empty lists.
                    CalcularCustoMaoObra()                              ' Calcular o custo em mão-de-obra
                    CalcularCustoArtigos()                              ' Calcular o custo em artigos
                    CalcularCustoOutros()                               ' Calcular o custo em outros
                    LVDocumentos.Items.Clear()
                    Documentos.Clear()
                    ' Creates the next new record right away, so the form stays in Incluir mode
                    ' with a fresh record. If creating it fails, the dialog returns Cancel.
                    If IncluirPrepFMP() = False Then DialogResult = System.Windows.Forms.DialogResult.Cancel
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
        If Me.Tag = "IncluirPrepOT" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                If GravarPrepOT() Then
                    Alterar = False
                    CodPrep.Text = ""
                    DscPrep.Text = ""
                    TDM.Tag = 0
                    TDM.Text = MyExtensions.ToDecimal(0.0)
                    Tarefas.Text = ""
                    LVMaoObra.Items.Clear()
                    LVArtigos.Items.Clear()
                    LVOutros.Items.Clear()
                    CalcularCustoMaoObra()                              ' Calcular o custo em mão-de-obra
                    CalcularCustoArtigos()                              ' Calcular o custo em artigos
                    CalcularCustoOutros()                               ' Calcular o custo em outros
                    LVDocumentos.Items.Clear()
                    Documentos.Clear()
                    If IncluirPrepOT() = False Then DialogResult = System.Windows.Forms.DialogResult.Cancel
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' In the open modes and the Proxima mode Cancelar just closes. In the Incluir modes it first
    ''' deletes the record created at load, and if that delete fails DialogResult is None, which
    ''' keeps a modal dialog open.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        If Me.Tag = "AbrirPrepFMP" Then DialogResult = System.Windows.Forms.DialogResult.Cancel
        If Me.Tag = "AbrirPrepOT" Then DialogResult = System.Windows.Forms.DialogResult.Cancel
        If Me.Tag = "IncluirPrepFMP" Then
            If ApagarPrepFMP() Then DialogResult = System.Windows.Forms.DialogResult.Cancel Else DialogResult = System.Windows.Forms.DialogResult.None
        End If
        If Me.Tag = "IncluirPrepOT" Then
            If ApagarPrepOT() Then DialogResult = System.Windows.Forms.DialogResult.Cancel Else DialogResult = System.Windows.Forms.DialogResult.None
        End If
        If Me.Tag = "IncluirPrepOTProxima" Then DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub CBPrep_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBPrep.CheckedChanged
        ' Unlike the text handlers, this ignores RegBloqueado; in the open modes CBPrep is hidden,
        ' so it cannot be clicked there.
        If Alterar = True Then Aplicar.Enabled = True
    End Sub

    Private Sub CMListagem_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' MousePosition is in screen coordinates, which is what this Show overload takes, so the
        ' menu appears at the cursor.
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    ''' <summary>
    ''' One handler for CodPrep, DscPrep and TDM selects all their text on focus, so typing replaces
    ''' the whole value.
    ''' </summary>
    Private Sub CodPrep_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodPrep.GotFocus, DscPrep.GotFocus, TDM.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodPrep_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodPrep.TextChanged, DscPrep.TextChanged, Tarefas.TextChanged, TDM.TextChanged
        ' Edits enable Aplicar only after loading is done (Alterar True) and only on an unlocked
        ' record. This keeps the programmatic fills in Load and Aplicar from marking the form as
        ' changed.
        If Alterar = True And RegBloqueado = False Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Draws a one-pixel CadetBlue border inside each of the six cost boxes. The width and height
    ''' are reduced by 1 so the right and bottom edges fall inside the client area.
    ''' </summary>
    Private Sub CustoArtigos_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CustoTotalArtigos.Paint, CustoArtigos.Paint, CustoTotalOutros.Paint, CustoOutros.Paint, CustoTotalMaoObra.Paint, CustoMaoObra.Paint
        Dim rect As Rectangle = New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, rect)
    End Sub

    ''' <summary>
    ''' Any change to one of the three cost texts recomputes the grand total from all three,
    ''' counting any non-numeric text as 0. For example, "10.5", "" and "4" give 14.5, which is
    ''' written to all three total boxes, so every tab shows the same total.
    ''' </summary>
    Private Sub CustoArtigos_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustoArtigos.TextChanged, CustoOutros.TextChanged, CustoMaoObra.TextChanged
        CustoTotal = 0
        CustoTotal += CDbl(If(IsNumeric(CustoMaoObra.Text), CustoMaoObra.Text, 0))
        CustoTotal += CDbl(If(IsNumeric(CustoArtigos.Text), CustoArtigos.Text, 0))
        CustoTotal += CDbl(If(IsNumeric(CustoOutros.Text), CustoOutros.Text, 0))
        CustoTotalMaoObra.Text = MyExtensions.ToDecimal(CustoTotal)
        CustoTotalArtigos.Text = MyExtensions.ToDecimal(CustoTotal)
        CustoTotalOutros.Text = MyExtensions.ToDecimal(CustoTotal)
    End Sub

    ''' <summary>
    ''' The order of the tests matters: "IncluirPrepOTProxima" does not end in "OT", so it fails the
    ''' first two tests and reaches the third, which calls the OTProxima delete routines. If the
    ''' access check fails in a matching branch, the later tests do not match that tag, so nothing
    ''' is deleted.
    ''' </summary>
    Private Sub Excluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Excluir.Click
        If Me.Tag.ToString.EndsWith("FMP") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            ' Tab indexes 1 to 4 choose which list's selection is deleted; any other tab index
            ' deletes nothing.
            If TB1.SelectedIndex = 1 Then
                ExcluirRegMaoObra()
            ElseIf TB1.SelectedIndex = 2 Then
                ExcluirRegArtigo()
            ElseIf TB1.SelectedIndex = 3 Then
                ExcluirRegOutro()
            ElseIf TB1.SelectedIndex = 4 Then
                ExcluirRegDocumento()
            End If
        ElseIf Me.Tag.ToString.EndsWith("OT") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            If TB1.SelectedIndex = 1 Then
                ExcluirRegMaoObra()
            ElseIf TB1.SelectedIndex = 2 Then
                ExcluirRegArtigo()
            ElseIf TB1.SelectedIndex = 3 Then
                ExcluirRegOutro()
            ElseIf TB1.SelectedIndex = 4 Then
                ExcluirRegDocumento()
            End If
        ElseIf Me.Tag.ToString.EndsWith("OTProxima") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            If TB1.SelectedIndex = 1 Then
                ExcluirRegMaoObraOTProxima()
            ElseIf TB1.SelectedIndex = 2 Then
                ExcluirRegArtigoOTProxima()
            ElseIf TB1.SelectedIndex = 3 Then
                ExcluirRegOutroOTProxima()
            ElseIf TB1.SelectedIndex = 4 Then
                ExcluirRegDocumentoOTProxima()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same tag-suffix and access-right rules as Excluir_Click, but works only on the
    ''' articles list.
    ''' </summary>
    Private Sub ExcluirArtigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirArtigo.Click
        If Me.Tag.ToString.EndsWith("FMP") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            ExcluirRegArtigo()
        ElseIf Me.Tag.ToString.EndsWith("OT") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            ExcluirRegArtigo()
        ElseIf Me.Tag.ToString.EndsWith("OTProxima") AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
            ExcluirRegArtigoOTProxima()
        End If
    End Sub

End Class
