' Handles the form events of an item master record dialog. The caller's Tag string selects the
' mode: open, include, include from a materials standard, include from a request, or repeat. Load
' localizes the captions, fills the units and warehouses, then prepares the record for the mode.
' The Alterar flag decides whether edits enable Aplicar, and Aplicar being enabled is what marks
' the record as dirty. Aplicar saves the record or inserts a new one after an access check.
' Closing or cancelling asks for confirmation when unsaved include or repeat changes exist. The
' article code copies one of three sources, chosen by the Cod01, Cod02 and Cod03 options.
Imports System.IO
Imports System.Data.SqlClient

Partial Public Class RegMaterialMestreArtigos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The caller must set Tag before the form is shown. Open modes always end with Cancel. Include
    ''' and repeat modes ask for confirmation only when Aplicar is enabled (pending edits): Yes sets
    ''' Cancel and No sets None. Nothing happens unless FechadoPeloUtilizador returns true.
    ''' </summary>
    Private Sub RegMaterialMestreArtigos_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            If Tag.ToString.StartsWith("Abrir") Then DialogResult = Windows.Forms.DialogResult.Cancel
            If Tag.ToString.StartsWith("Incluir") Or Tag.ToString.StartsWith("Repetir") Then
                If Aplicar.Enabled Then
                    If MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then DialogResult = Windows.Forms.DialogResult.Cancel Else DialogResult = Windows.Forms.DialogResult.None
                End If
            End If
        End If
    End Sub

    Private Sub RegMaterialMestreArtigos_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Copies the language, file and materials settings from Propriedades into form fields, so
        ' the later steps and handlers read one snapshot taken at load time.
        Idioma = Propriedades.Idioma
        Ficheiros = Propriedades.Ficheiros
        MateriaisParam = Propriedades.MateriaisParam

        With Funções
            LBEstrutura.Text = .LoadString("F0199") + ":"
            ' Each code part is limited to the digit count set in the materials parameters, so
            ' typed class, family and subfamily codes cannot be longer than the configured
            ' structure.
            CodClasse.MaxLength = MateriaisParam.NroCodClasse
            CodFamilia.MaxLength = MateriaisParam.NroCodFamilia
            CodSubFamilia.MaxLength = MateriaisParam.NroCodSubFamilia
            LBCodArtigo.Text = .LoadString("F0181") + ":"
            LBUndArtigo.Text = .LoadString("F0166") + ":"
            LBCstArtigo.Text = .LoadString("F0200") + ":"
            LBDscArtigo.Text = .LoadString("F0137") + ":"
            TBIdentificacao.Text = .LoadString("F0291")
            LBClasse.Text = .LoadString("F0161") + ":"
            LBFamilia.Text = .LoadString("F0162") + ":"
            LBSubFamilia.Text = .LoadString("F0163") + ":"
            LBFigura.Text = .LoadString("F0858") + ":"
            TBCodificacao.Text = .LoadString("F0706")
            Cod01.Text = .LoadString("F0708") + ":"
            Cod02.Text = .LoadString("F0182") + ":"
            Cod03.Text = .LoadString("F1952") + ":"
            LBEspCmpCompra.Text = .LoadString("F3662") + ":"
            ' The caption resource for the objects option depends on the running product: "AWW"
            ' and "AWWE" get F4065 and all other products get F4064.
            CBAplObjectos.Text = .LoadString(IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4065", "F4064"))
            CBInactivo.Text = .LoadString("F0703")
            TBCaract.Text = .LoadString("F0623")
            TBArmazens.Text = .LoadString("F1941")
            CBArmazens.Text = .LoadString("F5048")
            CBLotes.Text = .LoadString("F3943")
            TBObservacoes.Text = .LoadString("F0134")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            VerMenuItem.Text = .LoadString("F0508")
            IncluirMenuItem.Text = .LoadString("F0047")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ToolTip.SetToolTip(CalcularCodigo, .LoadString("F0201"))
            ToolTip.SetToolTip(Imagem, .LoadString("F1789"))
            ToolTip.SetToolTip(Figura, .LoadString("F1789"))
            ToolTip.SetToolTip(AbrirFigura, Funções.LoadString("F0865"))
        End With

        Funções.CarregarUnidadesMestreArtigos(CBUndArtigo)

        ' The image folder controls change only when image copying is on. They are enabled when
        ' the folder exists and disabled when it does not. When copying is off, they keep their
        ' designer state.
        If Ficheiros.CopiarImagens Then
            If Directory.Exists(Ficheiros.PastaImagens) Then
                AbrirFigura.Enabled = True
                IncluirMenuItem.Enabled = True
            Else
                AbrirFigura.Enabled = False
                IncluirMenuItem.Enabled = False
            End If
        End If

        ' The list is cleared and rebuilt with four columns: code, description and two
        ' right-aligned numeric columns. The third column (index 2) is the one CBArmazens_Click
        ' reads as a quantity.
        With LVArmazens
            .Clear()
            .Columns.Add(Funções.LoadString("F0181"), 75, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 250, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1951"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F1959"), 90, HorizontalAlignment.Right)
            ' The sorter settings are assigned before Sort, so the list is ordered by its first
            ' column as text (Numeric is False) in ascending order.
            CSArmazens.Data = False
            CSArmazens.Numeric = False
            CSArmazens.Order = Windows.Forms.SortOrder.Ascending
            CSArmazens.SortColumn = 0
            .Sort()
        End With

        ' The warehouses are loaded before any mode-specific step, so SeleccionarArmazemPedido and
        ' CBArmazens_Click have list items to work on.
        CarregarArmazens()

        ' The modes here are matched by exact Tag values, while closing and cancelling match by
        ' the prefixes "Abrir", "Incluir" and "Repetir". A new mode name must fit both schemes.
        If Tag = "AbrirMaterial" Then
            Me.Text = Funções.LoadString("F0045")
            CBLotes.Visible = False
            ' Hiding the lots option frees space, so the warehouse list is enlarged to fill it.
            ' The same layout is used for the standard-based open and for repeat.
            LVArmazens.Size = New Size(506, 256)
            AbrirArtigo()
            Aplicar.Enabled = False
        End If

        If Tag = "AbrirMaterialNormaMateriais" Then
            CBLotes.Visible = False
            LVArmazens.Size = New Size(506, 256)
            AbrirArtigoNormaMateriais()
            Aplicar.Enabled = False
        End If

        ' A new record starts with navigation hidden, a cost of zero shown as "0.000", the
        ' internal code as the code source, and Aplicar disabled. Aplicar is disabled after the
        ' fields are set, because setting them can raise change events.
        If Tag = "IncluirMaterial" Then
            Me.Text = Funções.LoadString("F0202")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CarregarMestreArtigos()
            CstArtigo.Text = CDbl(0).ToString("#,##0.000")
            Cod01.Checked = True
            CBAplObjectos.Checked = True
            Aplicar.Enabled = False
        End If

        If Tag = "IncluirMaterialNormaMateriais" Then
            Me.Text = Funções.LoadString("F0202")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CarregarMestreArtigos()
            CstArtigo.Text = CDbl(0).ToString("#,##0.000")
            Cod01.Checked = True
            CBAplObjectos.Checked = True
            Aplicar.Enabled = False
        End If

        ' The request modes use the manufacturer code (Cod02) as the article code and preselect
        ' the request's warehouse. Aplicar is hidden and the buttons are moved, so the record is
        ' committed only through OK.
        If Tag = "IncluirMaterialPedido" Then
            Me.Text = Funções.LoadString("F0202")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CstArtigo.Text = CDbl(0).ToString("#,##0.000")
            Cod02.Checked = True
            CBAplObjectos.Checked = True
            SeleccionarArmazemPedido()
            Aplicar.Enabled = False
            Aplicar.Visible = False
            Cancelar.Location = New Point(497, 474)
            OK.Location = New Point(416, 474)
        End If

        If Tag = "IncluirMaterialPedidoCmp" Then
            Me.Text = Funções.LoadString("F0202")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CstArtigo.Text = CDbl(0).ToString("#,##0.000")
            Cod02.Checked = True
            CBAplObjectos.Checked = True
            SeleccionarArmazemPedido()
            Aplicar.Enabled = False
            Aplicar.Visible = False
            Cancelar.Location = New Point(497, 474)
            OK.Location = New Point(416, 474)
        End If

        ' Repeat copies the first selected item of the main list, so at least one item must be
        ' selected there. LerArtigo loads that item, then a new code is calculated, so the copy
        ' does not keep the source code.
        If Tag = "RepetirMaterial" Then
            Me.Text = Funções.LoadString("F0203")
            CBLotes.Visible = False
            LVArmazens.Size = New Size(506, 256)
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            Artigo = Principal.ListView.SelectedItems(0).Text
            LerArtigo()
            CalcularCódigoArtigo()
            CodArtigo.Select()
            ' Aplicar is disabled last, because loading the record and calculating the code change
            ' fields whose handlers may already have enabled it.
            Aplicar.Enabled = False
        End If

    End Sub

    Private Sub AbrirFigura_Click(sender As System.Object, e As System.EventArgs) Handles AbrirFigura.Click
        SeleccionarFigura()
    End Sub

    Private Sub Aplicar_Click(sender As System.Object, e As System.EventArgs) Handles Aplicar.Click
        ' The repeat options dialog is created on every click, whatever the mode, and disposed at
        ' the end of this handler.
        Dim RepetirMaterial As New RepetirMaterial

        If Tag = "AbrirMaterial" Then
            ' Each mode checks the "MAT001" access right for the current user first. When the
            ' right is missing, nothing is saved and the form stays as it is.
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' Aplicar is disabled only when the save succeeds, so after a failed save the
                ' record still counts as changed and closing will ask for confirmation.
                If GravarArtigo() Then
                    Aplicar.Enabled = False
                End If
                Cursor = System.Windows.Forms.Cursors.Default
            End If
        End If

        If Tag = "AbrirMaterialNormaMateriais" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                Cursor = System.Windows.Forms.Cursors.WaitCursor
                If GravarArtigo() Then
                    Aplicar.Enabled = False
                End If
                Cursor = System.Windows.Forms.Cursors.Default
            End If
        End If

        If Tag = "IncluirMaterial" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' After a successful insert, the form is reset for the next entry. Alterar is
                ' turned off while the fields are cleared, so the resets do not re-enable Aplicar,
                ' and it is turned back on once the reset is done.
                If IncluirArtigo() Then
                    Alterar = False
                    Artigo = ""
                    CalcularCódigoArtigo()
                    CBUndArtigo.Text = ""
                    Funções.CarregarUnidadesMestreArtigos(CBUndArtigo)
                    CstArtigo.Text = CDbl(0).ToString("#,##0.000")
                    DscArtigo.Text = ""
                    ' The loaded image is disposed before the reference is dropped, so its
                    ' resources are released now and not at garbage collection.
                    If Not Imagem.Image Is Nothing Then Imagem.Image.Dispose()
                    Imagem.Image = Nothing
                    Imagem.ImageLocation = ""
                    Figura.Text = ""
                    Cod01.Checked = True
                    CodFabricante.Text = ""
                    CodExterno.Text = ""
                    EspCmpCompra.Text = ""
                    CBAplObjectos.Checked = True
                    CBInactivo.Checked = False
                    Observacoes.Text = ""
                    CodArtigo.Select()
                    ' A fresh DscIdioma clears any per-language descriptions entered for the
                    ' previous record, so they are not carried into the next insert.
                    DscParam = New DscIdioma
                    Aplicar.Enabled = False
                    Alterar = True
                End If
                Cursor = System.Windows.Forms.Cursors.Default
            End If
        End If

        If Tag = "IncluirMaterialNormaMateriais" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                Cursor = System.Windows.Forms.Cursors.WaitCursor
                If IncluirArtigo() Then
                    Alterar = False
                    Artigo = ""
                    CalcularCódigoArtigo()
                    CBUndArtigo.Text = ""
                    Funções.CarregarUnidadesMestreArtigos(CBUndArtigo)
                    CstArtigo.Text = CDbl(0).ToString("#,##0.000")
                    DscArtigo.Text = ""
                    If Not Imagem.Image Is Nothing Then Imagem.Image.Dispose()
                    Imagem.Image = Nothing
                    Imagem.ImageLocation = ""
                    Figura.Text = ""
                    Cod01.Checked = True
                    CodFabricante.Text = ""
                    CodExterno.Text = ""
                    EspCmpCompra.Text = ""
                    CBAplObjectos.Checked = True
                    CBInactivo.Checked = False
                    Observacoes.Text = ""
                    CodArtigo.Select()
                    DscParam = New DscIdioma
                    Aplicar.Enabled = False
                    Alterar = True
                End If
                Cursor = System.Windows.Forms.Cursors.Default
            End If
        End If

        If Tag = "RepetirMaterial" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' After the copy is inserted, the user can choose to also copy the source's
                ' documents. That option starts checked, and documents are copied only when the
                ' dialog returns OK with the option still checked.
                If IncluirArtigo() Then
                    With RepetirMaterial
                        .CBDocumentos.Checked = True
                        If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                            Cursor = System.Windows.Forms.Cursors.WaitCursor
                            If .CBDocumentos.Checked Then
                                RepetirDocumentos()
                            End If
                            Cursor = System.Windows.Forms.Cursors.Default
                        End If
                    End With
                    ' A new code is calculated and Aplicar is disabled, so the form is ready to
                    ' insert another copy without keeping the code just used.
                    CalcularCódigoArtigo()
                    CodArtigo.Select()
                    DscParam = New DscIdioma
                    Aplicar.Enabled = False
                End If
                Cursor = System.Windows.Forms.Cursors.Default
            End If
        End If

        RepetirMaterial.Dispose()
    End Sub

    Private Sub CalcularCodigo_Click(sender As System.Object, e As System.EventArgs) Handles CalcularCodigo.Click
        ' When any of the class, family or subfamily codes is blank, the standard picker opens
        ' first, so the code calculation has all three parts to work with.
        If CodClasse.Text = "" Or CodFamilia.Text = "" Or CodSubFamilia.Text = "" Then SeleccionarNormaMateriais()
        CalcularCódigoArtigo()
    End Sub

    Private Sub Cancelar_Click(sender As System.Object, e As System.EventArgs) Handles Cancelar.Click
        ' Works like the closing logic, but without the FechadoPeloUtilizador check. Open modes
        ' cancel directly, and include or repeat modes confirm only when there are unsaved edits.
        If Tag.ToString.StartsWith("Abrir") Then DialogResult = Windows.Forms.DialogResult.Cancel
        If Tag.ToString.StartsWith("Incluir") Or Tag.ToString.StartsWith("Repetir") Then
            If Aplicar.Enabled Then
                If MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    DialogResult = Windows.Forms.DialogResult.Cancel
                Else
                    DialogResult = Windows.Forms.DialogResult.None
                End If
            End If
        End If
    End Sub

    Private Sub Car01_GotFocus(sender As System.Object, e As EventArgs) Handles Car01.GotFocus,
            Car02.GotFocus, Car03.GotFocus, Car04.GotFocus, Car05.GotFocus, Car06.GotFocus, Car07.GotFocus, Car08.GotFocus, Car09.GotFocus, Car10.GotFocus
        ' Selects all the text when a characteristic box gets focus, so typing replaces the old
        ' value.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub Car01_TextChanged(sender As System.Object, e As System.EventArgs) Handles Car01.TextChanged,
            Car02.TextChanged, Car03.TextChanged, Car04.TextChanged, Car05.TextChanged, Car06.TextChanged, Car07.TextChanged, Car08.TextChanged, Car09.TextChanged, Car10.TextChanged
        ' The characteristic boxes mark the record as changed only while Alterar is on, so values
        ' loaded by code do not count as edits.
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub CBAplObjectos_CheckedChanged(sender As System.Object, e As EventArgs) Handles CBAplObjectos.CheckedChanged, CBInactivo.CheckedChanged, CBLotes.CheckedChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Reacts only when the box has focus, so clicks raised by code are ignored. The state is
    ''' switched between Checked and Unchecked here, and Alterar is off while the list items are
    ''' updated.
    ''' </summary>
    Private Sub CBArmazens_Click(sender As System.Object, e As EventArgs) Handles CBArmazens.Click
        Dim CmdTxt As String = String.Empty
        Dim TabelaList As New DataSet

        If CBArmazens.Focused Then
            Alterar = False
            CBArmazens.CheckState = IIf(CBArmazens.CheckState = System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked, System.Windows.Forms.CheckState.Checked)
            ' For a saved article, unchecking first reads how many movements the article has in
            ' each warehouse. For a new article, no query runs and the DataSet stays empty.
            If CBArmazens.CheckState = System.Windows.Forms.CheckState.Unchecked And Artigo <> "" Then
                CmdTxt = "SELECT CodArmaze, COUNT(UltMovMto) AS Total FROM Movimentos WHERE CodArtigo = '" + Funções.FixString(Artigo) + "' GROUP BY CodArmaze"
                TabelaList = Funções.BDSelect(CmdTxt)
            End If
            For Each ItemArm As ListViewItem In LVArmazens.Items
                If CBArmazens.CheckState = System.Windows.Forms.CheckState.Checked Then
                    ItemArm.Checked = True
                Else
                    Dim Result As Boolean = False
                    ' When unchecking, a warehouse stays checked if its quantity column holds a
                    ' non-zero number. In request modes, the request's warehouse also stays
                    ' checked. For example, a warehouse showing 0.000 with 3 movements stays
                    ' checked through the movement lookup.
                    If IsNumeric(ItemArm.SubItems(2).Text) Then
                        If CDbl(ItemArm.SubItems(2).Text) <> 0 Then
                            Result = True
                        End If
                    End If
                    If (Tag = "IncluirMaterialPedido" Or Tag = "IncluirMaterialPedidoCmp") Then
                        If Not String.IsNullOrEmpty(CodArmazem) And ItemArm.Text = CodArmazem Then Result = True
                    End If
                    If Result = False Then
                        Try
                            ' The DataSet has no tables when the query was skipped, so the
                            ' movement lookup is passed over. Any error in the lookup leaves
                            ' Result as it was.
                            If TabelaList.Tables.Count <> 0 Then
                                ' The DataTable.Select filter finds the movement total for this
                                ' warehouse code. FixString is applied to the code before it is
                                ' placed inside the quotes of the filter.
                                Dim result1() As DataRow = TabelaList.Tables(0).Select("CodArmaze = '" + Funções.FixString(ItemArm.Text) + "'")
                                If result1.Length <> 0 Then
                                    If CInt(result1(0).Item("Total")) <> 0 Then
                                        Result = True
                                    End If
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                    ItemArm.Checked = Result
                End If
            Next
            TabelaList.Clear()
            If CBArmazens.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                ' When any warehouse is still checked after unchecking, the box shows
                ' Indeterminate, which means a partial selection that the user cannot clear.
                If LVArmazens.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X As ListViewItem) X.Checked) IsNot Nothing Then CBArmazens.CheckState = System.Windows.Forms.CheckState.Indeterminate
            End If
            ' Only a fully checked state uses the F2459 caption. Unchecked and Indeterminate both
            ' show F5048. Aplicar is then enabled, because the warehouse assignment has changed.
            CBArmazens.Text = Funções.LoadString(IIf(CBArmazens.CheckState = System.Windows.Forms.CheckState.Checked, "F2459", "F5048"))
            Alterar = True
            Aplicar.Enabled = True
        End If
    End Sub

    Private Sub CBUndArtigo_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CBUndArtigo.KeyPress
        ' Converts each typed character to upper case, so units are entered in capitals.
        e.KeyChar = e.KeyChar.ToString.ToUpper
    End Sub

    Private Sub CBUndArtigo_TextChanged(sender As System.Object, e As System.EventArgs) Handles CBUndArtigo.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub Classe_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles CodInterno.Paint, Imagem.Paint, Classe.Paint,
            Familia.Paint, SubFamilia.Paint
        'desenhar margem de controlos
        Dim r As Rectangle = New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        ' Draws a one-pixel CadetBlue border inside the control's edges. The width and height are
        ' read late-bound from sender, so this works for any of the listed controls.
        e.Graphics.DrawRectangle(Pens.CadetBlue, r)
    End Sub

    Private Sub Cod01_CheckedChanged(sender As Object, e As System.EventArgs) Handles Cod01.CheckedChanged, Cod02.CheckedChanged, Cod03.CheckedChanged
        ' Switching the code source copies that source's current value into CodArtigo: the
        ' internal code for Cod01, the manufacturer code for Cod02 and the external code for
        ' Cod03.
        If Alterar Then Aplicar.Enabled = True
        If Cod01.Checked Then
            CodArtigo.Text = CodInterno.Text
        ElseIf Cod02.Checked Then
            CodArtigo.Text = CodFabricante.Text
        ElseIf Cod03.Checked Then
            CodArtigo.Text = CodExterno.Text
        End If
    End Sub

    Private Sub CodArtigo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' While the internal code is the source, Delete is swallowed, because CodArtigo only
            ' shows the code derived from the structure.
            If Cod01.Checked Then e.Handled = True
        End If
    End Sub

    Private Sub CodArtigo_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodArtigo.KeyPress
        ' Each typed character is replaced while Cod01 is checked, so the derived code cannot be
        ' typed over.
        If Cod01.Checked Then e.KeyChar = ""
    End Sub

    Private Sub CodArtigo_TextChanged(sender As System.Object, e As System.EventArgs) Handles CodArtigo.TextChanged
        ' Copies CodArtigo back to the selected source field only while the user is typing in it.
        ' When code sets CodArtigo, it is not focused, so the copy does not bounce back and forth
        ' between the fields.
        If Alterar And CodArtigo.Focused Then
            Aplicar.Enabled = True
            If Cod02.Checked Then
                CodFabricante.Text = CodArtigo.Text
            ElseIf Cod03.Checked Then
                CodExterno.Text = CodArtigo.Text
            End If
        End If
    End Sub

    Private Sub CodClasse_GotFocus(sender As System.Object, e As EventArgs) Handles CodClasse.GotFocus,
            CodFamilia.GotFocus, CodSubFamilia.GotFocus, CodEstrutura.GotFocus, DscArtigo.GotFocus, CstArtigo.GotFocus, CodArtigo.GotFocus, Figura.GotFocus, Observacoes.GotFocus,
            CodFabricante.GotFocus, CodExterno.GotFocus, EspCmpCompra.GotFocus
        ' Selects all the text when any of these boxes gets focus, so a new value replaces the old
        ' one.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodClasse_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodClasse.KeyDown, CodFamilia.KeyDown, CodSubFamilia.KeyDown
        ' F4 in any code part opens the materials standard picker.
        If e.KeyCode = Keys.F4 Then SeleccionarNormaMateriais()
    End Sub

    Private Sub CodClasse_LostFocus(sender As System.Object, e As EventArgs) Handles CodClasse.LostFocus, CodFamilia.LostFocus, CodSubFamilia.LostFocus
        ' Leaving a code part reloads the data that depends on the class, family and subfamily, so
        ' it matches the parts just entered.
        CarregarMestreArtigos()
    End Sub

    Private Sub CodEstrutura_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodEstrutura.KeyDown
        ' F4 in the structure box fills any missing code part through the picker, then calculates
        ' the article code, the same as the CalcularCodigo button does.
        If e.KeyCode = Keys.F4 Then
            If CodClasse.Text = "" Or CodFamilia.Text = "" Or CodSubFamilia.Text = "" Then
                SeleccionarNormaMateriais()
            End If
            CalcularCódigoArtigo()
        End If
    End Sub

    Private Sub CodEstrutura_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodEstrutura.KeyPress
        ' Passes each key through the integer filter, so only characters it accepts reach the
        ' structure code.
        e.KeyChar = Funções.ValidarNumeroInteiro(e.KeyChar)
    End Sub

    Private Sub CodEstrutura_LostFocus(sender As System.Object, e As System.EventArgs) Handles CodEstrutura.LostFocus
        If IsNumeric(CodEstrutura.Text) Then
            ' A numeric structure is rewritten in the FormatoCodArtigo format. For example, with a
            ' format of "0000", typing 7 becomes "0007". The text is assigned only when it
            ' differs, so an already formatted value raises no change event.
            If CodEstrutura.Text <> CDbl(CodEstrutura.Text).ToString(FormatoCodArtigo()) Then CodEstrutura.Text = CDbl(CodEstrutura.Text).ToString(FormatoCodArtigo())
        End If
    End Sub

    Private Sub CodEstrutura_TextChanged(sender As Object, e As System.EventArgs) Handles CodEstrutura.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            ' Builds the code only when all three parts are filled, joined with dots. For example,
            ' parts 01, 02 and 03 with structure 0007 give "01.02.03.0007".
            If CodClasse.Text <> "" And CodFamilia.Text <> "" And CodSubFamilia.Text <> "" Then
                If Cod01.Checked Then CodArtigo.Text = CodClasse.Text + "." + CodFamilia.Text + "." + CodSubFamilia.Text + "." + CodEstrutura.Text
                ' CodInterno always gets the new code, but CodArtigo follows it only when Cod01 is
                ' checked. Otherwise CodArtigo keeps showing the manufacturer or external code.
                CodInterno.Text = CodClasse.Text + "." + CodFamilia.Text + "." + CodSubFamilia.Text + "." + CodEstrutura.Text
            End If
        End If
    End Sub

    Private Sub CodClasse_TextChanged(sender As System.Object, e As System.EventArgs) Handles CodClasse.TextChanged, CodFamilia.TextChanged, CodSubFamilia.TextChanged, DscArtigo.TextChanged,
            CstArtigo.TextChanged, Figura.TextChanged, Observacoes.TextChanged, EspCmpCompra.TextChanged
        ' These fields only mark the record as changed. They do not affect the article code.
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub CodExterno_TextChanged(sender As System.Object, e As System.EventArgs) Handles CodExterno.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            ' Keeps CodArtigo equal to the external code while that code is the selected source.
            If Cod03.Checked Then CodArtigo.Text = CodExterno.Text
        End If
    End Sub

    Private Sub CodFabricante_TextChanged(sender As System.Object, e As System.EventArgs) Handles CodFabricante.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            ' Keeps CodArtigo equal to the manufacturer code while that code is the selected
            ' source.
            If Cod02.Checked Then CodArtigo.Text = CodFabricante.Text
        End If
    End Sub

    Private Sub CstArtigo_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CstArtigo.KeyPress
        ' Passes each key through the number filter, so only characters it accepts reach the cost
        ' field.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    Private Sub CstArtigo_LostFocus(sender As System.Object, e As System.EventArgs) Handles CstArtigo.LostFocus
        ' An empty cost becomes "0.000". A number is reformatted with grouping and three decimals,
        ' so 1234.5 shows as "1,234.500" under current-culture separators. Text that is not a
        ' number is left unchanged.
        If String.IsNullOrEmpty(CstArtigo.Text) Then
            CstArtigo.Text = CDbl(0).ToString("#,##0.000")
        ElseIf IsNumeric(CstArtigo.Text) Then
            CstArtigo.Text = CDbl(CstArtigo.Text).ToString("#,##0.000")
        End If
    End Sub

End Class
