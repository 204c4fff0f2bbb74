' Drives an employee record window: it picks and optionally copies a photo into the shared image
' folder, opens and removes attached documents, shows and edits notes, and steps through the
' employees listed in the main form's selection list. Any change enables Aplicar, which serves as
' the unsaved-changes flag. Every navigation handler and OK read that flag before leaving the
' record, and save through GravarFuncionario or IncluirFuncionario. AbrirFuncionario must run
' first in open mode, because it sets Reg and TotalReg, which the navigation handlers use as
' bounds. The lookup loaders keep a code in each control's Tag and show the code plus its
' upper-cased description in Text.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports ObsaRen
Imports ObsaRen.MyExtensions
Imports WindowsControl

Partial Public Class RegFuncionario
    Inherits System.Windows.Forms.Form

#Region "Eventos do Formulário"

#Region "Activate"

    ''' <summary>
    ''' Paints a one-pixel CadetBlue frame around the picture box.
    ''' </summary>
    Private Sub Imagem_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Imagem.Paint

        ' Width and height are reduced by one because DrawRectangle's right and bottom edges land
        ' on X+Width and Y+Height, which would fall just outside the client area; sender is read
        ' late-bound as the picture box.
        Dim Area As Rectangle = New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        e.Graphics.DrawRectangle(Pens.CadetBlue, Area)

    End Sub

#End Region

#Region "Click"

    ''' <summary>
    ''' Lets the user choose a picture. When CopiarImagens is on, the file is copied into
    ''' PastaImagens under a name that does not collide; otherwise the chosen path is referenced as
    ''' it is. Both paths refuse a full path longer than 255 characters or containing an apostrophe,
    ''' and only a successful assignment enables Aplicar.
    ''' </summary>
    Private Sub Incluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Incluir.Click

        Dim DirName As String = String.Empty
        Dim OfdImagem As New OpenFileDialog
        Dim Num As Integer = 0

        With OfdImagem
            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = True
            ' The pattern also accepts .jpeg and .tiff, although the label shows only the short
            ' extensions.
            .Filter = LoadString("F0512") + " (*.jpg, *.gif, *.bmp, *.png, *.tif, *.wmf)|*.jpg;*.jpeg;*.gif;*.bmp;*.png;*.tif;*.tiff;*.wmf"
            .Multiselect = False
            .Title = LoadString("F0513")
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' When copying is required but the image folder does not exist, the user only gets
                ' the F2967 warning and nothing is assigned.
                If Ficheiros.CopiarImagens = True Then
                    If Directory.Exists(Ficheiros.PastaImagens) Then
                        ' The 255-character check here uses the unsuffixed target name; a suffixed
                        ' name is checked again after the collision loop.
                        DirName = Ficheiros.PastaImagens + "\" + Path.GetFileName(.FileName)

                        If DirName.Length > 255 Then
                            MsgBox(LoadString("F1015"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))
                        Else
                            ' An apostrophe anywhere in the target path stops the operation before
                            ' any file is touched.
                            If DirName.Contains("'") = True Then
                                MsgBox(LoadString("F1422"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))
                            Else
                                ' A file already in the image folder itself is used in place, not
                                ' copied again.
                                If String.Equals(System.IO.Path.GetDirectoryName(.FileName).TrimEnd("\"c), Ficheiros.PastaImagens.TrimEnd("\"c), StringComparison.OrdinalIgnoreCase) = False Then
                                    'Começar por ver se existe .Filename na Pasta Imagens
                                    DirName = Ficheiros.PastaImagens + "\" + Path.GetFileName(.FileName)

                                    'Se o Directório Interno é diferente do Directório Original da Imagem então têm de se copiar as Imagens 
                                    If DirName <> .FileName Then
                                        'Enquanto Existir o Ficheiro preparar o Directório Interno para uma nova tentativa
                                        While File.Exists(DirName)
                                            'Acrescentar _ e o número da tentativa ao Nome
                                            Dim NovoNome As String = Path.GetFileNameWithoutExtension(.FileName)
                                            ' Num is declared outside the loop, so each collision
                                            ' tries the next number: if photo.jpg and photo_1.jpg
                                            ' both exist, the copy becomes photo_2.jpg.
                                            Num += 1
                                            ' The suffix is always added to the original base
                                            ' name, so retries give photo_1, photo_2 and so on,
                                            ' never photo_1_2.
                                            NovoNome = NovoNome & "_" & Num

                                            DirName = Ficheiros.PastaImagens + "\" + NovoNome + Path.GetExtension(.FileName)
                                        End While

                                        ' Adding a suffix can push the path past 255 characters;
                                        ' in that case the handler ends without copying and
                                        ' without a message.
                                        If DirName.Length <= 255 Then
                                            Me.Cursor = Cursors.WaitCursor
                                            System.Threading.Thread.Sleep(200)
                                            Try
                                                ' File.Copy is called without overwrite, which is
                                                ' safe here only because the loop has just confirmed
                                                ' that DirName does not exist. If the copy fails,
                                                ' the error dialog is shown and the current image
                                                ' and Aplicar stay unchanged.
                                                File.Copy(.FileName, DirName)

                                                ' Clearing BackgroundImage lets the picture loaded
                                                ' from ImageLocation show instead of the
                                                ' placeholder, and the copied path, not the source
                                                ' path, becomes the stored location.
                                                Imagem.BackgroundImage = Nothing
                                                Imagem.ImageLocation = DirName
                                                Aplicar.Enabled = True
                                            Catch ex As Exception
                                                With New ObsaRen.Erro
                                                    .Produto = Principal.Produto
                                                    .CodErro.Text = ex.Message
                                                    .ShowDialog()
                                                End With
                                            End Try
                                            ' The cursor is restored whether the copy succeeded or
                                            ' failed, and DoEvents lets the form repaint with the
                                            ' new image.
                                            Me.Cursor = Cursors.Default
                                            Application.DoEvents()
                                        End If
                                    Else
                                        ' Reached when the source path is the same string as the
                                        ' target path, so the file is used in place.
                                        Imagem.BackgroundImage = Nothing
                                        Imagem.ImageLocation = .FileName
                                        Aplicar.Enabled = True
                                    End If
                                Else
                                    ' The source file already sits in the image folder (compared
                                    ' case-insensitively, ignoring a trailing backslash), so it is
                                    ' referenced without making a copy.
                                    Imagem.BackgroundImage = Nothing
                                    Imagem.ImageLocation = .FileName
                                    Aplicar.Enabled = True
                                End If
                            End If
                        End If
                    Else
                        MsgBox(LoadString("F2967"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))
                    End If
                Else
                    ' With copying off, the same length and apostrophe limits are applied to the
                    ' original path, which is then stored as chosen.
                    If .FileName.Length > 255 Then
                        MsgBox(LoadString("F1015"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))
                    Else
                        If .FileName.Contains("'") = True Then
                            MsgBox(LoadString("F1422"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))
                        Else
                            Imagem.BackgroundImage = Nothing
                            Imagem.ImageLocation = .FileName
                            Aplicar.Enabled = True
                        End If
                    End If
                End If
            End If
        End With

    End Sub

    Private Sub IncluirDocumento_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IncluirDocumento.Click, IncluirDocumentoMenuItem.Click
        ' Adding a document needs the WIZ107 permission; without it the handler returns before
        ' anything opens.
        If VerificarAcesso(Utilizador, "WIZ107", True) = False Then
            Exit Sub
        End If
        IncluirRegDocumento()
    End Sub

    Private Sub IncluirNota_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IncluirNota.Click, IncluirNotaMenuItem.Click

        If VerificarAcesso(Utilizador, "WIZ107", True) = False Then
            Exit Sub
        End If

        ' The note dialog is opened in adding mode through its Tag; only an OK result marks this
        ' form as changed.
        Dim FormRegNota As New RegNota With {.Tag = "IncluirFuncionario"}

        FormRegNota.ShowDialog()

        If FormRegNota.DialogResult = Windows.Forms.DialogResult.OK Then
            Aplicar.Enabled = True
        End If

    End Sub

    Private Sub Mail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mail.Click

        ' An empty address gives an information message, and an address that fails ValidarEMail
        ' gives a warning. A valid address is handed to the shell as a mailto URI, which opens the
        ' default mail client.
        If Email.Text <> "" Then
            If ValidarEMail(Email.Text) = True Then
                Try
                    System.Diagnostics.Process.Start("mailto:" & Email.Text)
                Catch ex As Exception
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            Else
                MsgBox(LoadString("F0462"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))
            End If
        Else
            MsgBox(LoadString("F0463"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
        End If
        ' Focus returns to the e-mail box on every path, including after an error.
        Email.Focus()

    End Sub

    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click

        Dim Continuar As Boolean = True
        Dim Mensagem As String = LoadString("F0091")

        ' Already on the first record: the beep replaces any prompt, so unsaved changes are not
        ' questioned.
        If Reg = 0 Then
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled = True Then
            ' OkCancel (1) plus AbortRetryIgnore (2) adds up to 3, the YesNoCancel style, so the
            ' box offers Yes to save, No to discard, or Cancel to stay. Closing the box also
            ' returns Cancel.
            Select Case MsgBox(Mensagem, MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Continuar = False
                Case MsgBoxResult.No
                    Aplicar.Enabled = False
                    Continuar = True
                Case MsgBoxResult.Yes
                    Continuar = False
                    ' AndAlso attempts the save only after the permission check passes. A refused
                    ' permission or a failed save leaves Continuar False, so the form stays on the
                    ' current record with its edits.
                    If VerificarAcesso(Utilizador, "WIZ107", True) AndAlso GravarFuncionario() Then
                        Aplicar.Enabled = False
                        Continuar = True
                    End If
            End Select
        End If

        If Continuar = True Then
            ' The record is taken from the main form's selection list. Selecting and focusing that
            ' item keeps the list in step with the form, and its text is the employee code that
            ' LerFuncionario loads.
            Reg = 0

            With Principal.SelPessoal.LVParam.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                FuncionarioActual.CodFuncionario = .Text
                LerFuncionario()
            End With

            ' Reg is zero-based and the counter is one-based: Reg 0 of 12 records shows "1 / 12".
            Registo.Text = (Reg + 1) & " / " & TotalReg
        End If

    End Sub

    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click

        Dim Continuar As Boolean = True
        Dim Mensagem As String = LoadString("F0091")

        ' With TotalReg 5 the last index is 4, so when Reg is already 4 the handler only beeps.
        If Reg = TotalReg - 1 Then
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled = True Then
            Select Case MsgBox(Mensagem, MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Continuar = False
                Case MsgBoxResult.No
                    Aplicar.Enabled = False
                    Continuar = True
                Case MsgBoxResult.Yes
                    Continuar = False
                    If VerificarAcesso(Utilizador, "WIZ107", True) AndAlso GravarFuncionario() Then
                        Aplicar.Enabled = False
                        Continuar = True
                    End If
            End Select
        End If

        If Continuar = True Then
            ' Moves to index TotalReg - 1 after the same save-or-discard prompt the other
            ' navigation handlers use.
            Reg = TotalReg - 1

            With Principal.SelPessoal.LVParam.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                FuncionarioActual.CodFuncionario = .Text
                LerFuncionario()
            End With

            Registo.Text = (Reg + 1) & " / " & TotalReg
        End If

    End Sub

    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click

        Dim Continuar As Boolean = True
        Dim Mensagem As String = LoadString("F0091")

        ' This guard keeps Reg + 1 inside the list: at the last index the handler stops before
        ' prompting.
        If Reg = TotalReg - 1 Then
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled = True Then
            Select Case MsgBox(Mensagem, MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Continuar = False
                Case MsgBoxResult.No
                    Aplicar.Enabled = False
                    Continuar = True
                Case MsgBoxResult.Yes
                    Continuar = False
                    If VerificarAcesso(Utilizador, "WIZ107", True) AndAlso GravarFuncionario() Then
                        Aplicar.Enabled = False
                        Continuar = True
                    End If
            End Select
        End If

        If Continuar = True Then
            ' Reg only changes after the user has saved or discarded, so a cancelled prompt leaves
            ' both the position and the counter unchanged.
            Reg += 1

            With Principal.SelPessoal.LVParam.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                FuncionarioActual.CodFuncionario = .Text
                LerFuncionario()
            End With

            Registo.Text = (Reg + 1) & " / " & TotalReg
        End If

    End Sub

    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click

        Dim Continuar As Boolean = True
        Dim Mensagem As String = LoadString("F0091")

        ' This guard keeps Reg - 1 from going below zero.
        If Reg = 0 Then
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled = True Then
            Select Case MsgBox(Mensagem, MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Continuar = False
                Case MsgBoxResult.No
                    Aplicar.Enabled = False
                    Continuar = True
                Case MsgBoxResult.Yes
                    Continuar = False
                    If VerificarAcesso(Utilizador, "WIZ107", True) AndAlso GravarFuncionario() Then
                        Aplicar.Enabled = False
                        Continuar = True
                    End If
            End Select
        End If

        If Continuar = True Then
            ' The previous list item is loaded exactly as in the other moves, and the list
            ' selection follows it.
            Reg -= 1

            With Principal.SelPessoal.LVParam.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                FuncionarioActual.CodFuncionario = .Text
                LerFuncionario()
            End With

            Registo.Text = (Reg + 1) & " / " & TotalReg
        End If

    End Sub

    Private Sub NotaVer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotaVer.Click, VerNotaMenuItem.Click

        ' The state is read from which image object the button holds. The Is comparison is by
        ' reference, so the button must hold the same ImgExpand instance, and both button and menu
        ' item are switched together to stay in step.
        If NotaVer.Image Is ImgExpand Then
            NotaVer.Image = ImgCollapse
            VerNotaMenuItem.Image = ImgCollapse
            ' Expanding shows the note text panel and moves focus to it; collapsing returns focus
            ' to the notes list.
            SCNotas.Panel2Collapsed = False
            VerNotaMenuItem.Text = LoadString("F4327")
            ToolTip.SetToolTip(NotaVer, LoadString("F4327"))
            DscNota.Focus()
        Else
            NotaVer.Image = ImgExpand
            VerNotaMenuItem.Image = ImgExpand
            SCNotas.Panel2Collapsed = True
            VerNotaMenuItem.Text = LoadString("F4326")
            ToolTip.SetToolTip(NotaVer, LoadString("F4326"))
            LVNotas.Select()
            LVNotas.Focus()
        End If
        ' The list's columns are resized after every toggle because the split panel changes the
        ' space available to the list.
        RedimListView(LVNotas)

    End Sub

    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click

        ' Moving focus to OK first makes the control being edited lose focus, so its pending value
        ' is committed before saving.
        OK.Focus()

        ' The form's Tag selects the mode. When opening an existing record, the save runs only if
        ' something changed, and the dialog closes only after a successful save.
        If Me.Tag = "AbrirFuncionario" Then
            If VerificarAcesso(Utilizador, "WIZ107", True) = False Then
                Exit Sub
            End If
            If Aplicar.Enabled Then
                If GravarFuncionario() Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            Else
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

        ' The adding and repeating modes both create a new record through IncluirFuncionario. A
        ' failed insert leaves DialogResult unset, so the form stays open.
        If Me.Tag = "IncluirFuncionario" Then
            If VerificarAcesso(Utilizador, "WIZ107", True) = False Then
                Exit Sub
            End If
            If IncluirFuncionario() Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "RepetirFuncionario" Then
            If VerificarAcesso(Utilizador, "WIZ107", True) = False Then
                Exit Sub
            End If
            If IncluirFuncionario() Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

    End Sub

    Private Sub Rubrica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rubrica.Click
        ' Focus goes back to the rubric code after selection, whatever the user chose.
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

    Private Sub Ver_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ver.Click
        ' The image is opened with the program the shell associates with it. A missing file is
        ' ignored without a message.
        If File.Exists(Imagem.ImageLocation) Then
            Try
                System.Diagnostics.Process.Start(Imagem.ImageLocation)
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try
        End If
    End Sub

#End Region

#Region "SelectedIndexChanged"

    Private Sub TBFuncionario_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBFuncionario.SelectedIndexChanged
        ' Tab 1 focuses the documents list. Tab 2 restores focus to whichever notes control
        ' TBNotas.Tag last recorded, and falls back to the list for any other tag.
        Select Case TBFuncionario.SelectedIndex
            Case 1
                LVDocumentos.Select()
                LVDocumentos.Focus()
            Case 2
                If TBNotas.Tag = LVNotas.Name Then
                    LVNotas.Select()
                    LVNotas.Focus()
                Else
                    If TBNotas.Tag = DscNota.Name Then
                        DscNota.Focus()
                        DscNota.Select()
                    Else
                        LVNotas.Select()
                        LVNotas.Focus()
                    End If
                End If
        End Select
    End Sub

    Private Sub LVDocumentos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVDocumentos.ColumnClick
        ' Clicking the current sort column reverses the order, while clicking a new column starts
        ' ascending. The sorter is assigned again before Sort so the new column and order take
        ' effect.
        If e.Column = CSDocumentos.SortColumn Then
            CSDocumentos.Order = If(CSDocumentos.Order = Windows.Forms.SortOrder.Ascending, Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
        Else
            CSDocumentos.SortColumn = e.Column
            CSDocumentos.Order = Windows.Forms.SortOrder.Ascending
        End If
        LVDocumentos.ListViewItemSorter = CSDocumentos
        LVDocumentos.Sort()
    End Sub

    Private Sub LVDocumentos_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVDocumentos.DoubleClick
        If LVDocumentos.SelectedItems.Count <> 0 Then
            AbrirRegDocumento()
        End If
    End Sub

    Private Sub LVNotas_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVNotas.ColumnClick
        ' Uses the same toggle rule as the documents list, with its own sorter so each list keeps
        ' its own column and order.
        If e.Column = CSNotas.SortColumn Then
            CSNotas.Order = If(CSNotas.Order = Windows.Forms.SortOrder.Ascending, Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
        Else
            CSNotas.SortColumn = e.Column
            CSNotas.Order = Windows.Forms.SortOrder.Ascending
        End If
        LVNotas.ListViewItemSorter = CSNotas
        LVNotas.Sort()
    End Sub

    Private Sub LVNotas_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVNotas.DoubleClick
        ' A double click opens the note only when an item is selected, which AbrirNotaFuncionario
        ' relies on.
        If LVNotas.SelectedItems.Count <> 0 Then
            AbrirNotaFuncionario()
        End If
    End Sub

    Private Sub LVNotas_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVNotas.GotFocus
        ' Records the notes list as the last focused notes control, so the tab handler can restore
        ' focus to it later.
        TBNotas.Tag = LVNotas.Name
    End Sub

    Private Sub LVNotas_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVNotas.SelectedIndexChanged
        If LVNotas.SelectedItems.Count <> 0 Then
            ' The selected item's Tag is matched against CodIntNota in Notas. If nothing matches,
            ' the text box keeps its previous content and read-only state.
            Dim Nota As Nota = Notas.FirstOrDefault(Function(X) X.CodIntNota = LVNotas.SelectedItems(0).Tag)
            If Nota IsNot Nothing Then
                DscNota.Text = Nota.TxtNota
                DscNota.ReadOnly = False
            End If
        Else
            ' With no selection the note text is cleared and locked, so nothing can be typed for
            ' no note.
            DscNota.Text = ""
            DscNota.ReadOnly = True
        End If
    End Sub

#End Region

#End Region

#Region "Funções"

    ''' <summary>
    ''' Opens the record selected in the main form's list. It needs at least one selected item
    ''' there, because SelectedItems(0) is read directly. Reg and TotalReg set here are the bounds
    ''' every navigation handler checks.
    ''' </summary>
    Public Sub AbrirFuncionario()

        ' In open mode the user code cannot be changed.
        CodUtilizador.Enabled = False

        With Principal.SelPessoal.LVParam
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1) & " / " & TotalReg

            FuncionarioActual.CodFuncionario = .Items(Reg).Text
            LerFuncionario()
        End With

    End Sub

    Public Sub AbrirNotaFuncionario()

        If VerificarAcesso(Utilizador, "WIZ107", True) = False Then
            Exit Sub
        End If

        ' Opens the note dialog in editing mode; as with adding, only an OK result marks the form
        ' as changed.
        Dim FormRegNota As New RegNota With {.Tag = "AbrirFuncionario"}

        FormRegNota.ShowDialog()

        If FormRegNota.DialogResult = Windows.Forms.DialogResult.OK Then
            Aplicar.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Each document item's text is a file path, which is opened with its associated program. A
    ''' missing selection, a missing file and a failed launch each give their own message, and focus
    ''' always returns to the list.
    ''' </summary>
    Public Sub AbrirRegDocumento()
        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                If System.IO.File.Exists(.SelectedItems(0).Text) Then
                    Try
                        System.Diagnostics.Process.Start(.SelectedItems(0).Text)
                    Catch ex As Exception
                        MsgBox(LoadString("F1007"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))
                    End Try
                Else
                    MsgBox(LoadString("F0669"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))
                End If
            Else
                MsgBox(LoadString("F0664"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Turns the internal cost code CodIntDocCusto into the displayed document code. The control is
    ''' blanked first, so no match leaves it empty, and only the first row is used. For example,
    ''' CodDocCst "fx01" with DscGastos "Fuel" gives Tag "FX01" and Text "FX01 - FUEL". Errors while
    ''' reading the row are ignored, leaving whatever had already been set.
    ''' </summary>
    Public Sub CarregarCodGastos()

        Dim StrSql As String = String.Empty
        CodDocCusto.Tag = ""
        CodDocCusto.Text = ""

        StrSql = "SELECT CodDocCst, DscGastos FROM Gastos WHERE CodGastos = '" & FixString(CodIntDocCusto) & "'"

        Using BD As DataSet = BDSelect(StrSql)
            If BD.Tables.Count <> 0 Then
                If BD.Tables(0).Rows.Count <> 0 Then
                    Try
                        With BD.Tables(0).Rows(0)
                            CodDocCusto.Tag = If(.IsNull("CodDocCst") = False, .Item("CodDocCst").ToString.ToUpper, "")
                            CodDocCusto.Text = CodDocCusto.Tag & If(.IsNull("DscGastos") = False, " - " & .Item("DscGastos").ToString.ToUpper, "")
                        End With
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' The dataset is cleared before Using disposes it.
            BD.Clear()
        End Using

    End Sub

    ''' <summary>
    ''' Works the other way from CarregarCodGastos: the code typed into the Tag is looked up to find
    ''' the internal CodGastos. Only rows whose CodForNcd is null or empty qualify, and only the
    ''' first row is used.
    ''' </summary>
    Public Sub CarregarDocumentoCusto()

        Dim StrSql As String = String.Empty
        Dim DocCusto As Boolean = False

        ' An empty code clears the control and the internal code without querying.
        If String.IsNullOrEmpty(CodDocCusto.Tag) Then
            CodDocCusto.Tag = ""
            CodDocCusto.Text = ""
            CodIntDocCusto = ""
            Exit Sub
        End If

        StrSql = "SELECT CodGastos, DscGastos FROM Gastos WHERE CodDocCst = '" & FixString(CodDocCusto.Tag) & "' AND (CodForNcd IS NULL OR CodForNcd = '')"

        Using BD As DataSet = BDSelect(StrSql)
            If BD.Tables.Count <> 0 Then
                If BD.Tables(0).Rows.Count <> 0 Then
                    Try
                        With BD.Tables(0).Rows(0)
                            ' A null CodGastos still counts as found, with an empty internal code;
                            ' the Tag text is shown as typed, not upper-cased.
                            CodIntDocCusto = If(.IsNull("CodGastos") = False, .Item("CodGastos"), "")
                            CodDocCusto.Text = CodDocCusto.Tag & If(.IsNull("DscGastos") = False, " - " & .Item("DscGastos").ToString.ToUpper, "")
                        End With
                        DocCusto = True
                    Catch ex As Exception
                        With New ObsaRen.Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If
            BD.Clear()
        End Using

        ' An unknown code, or an error while reading the row, clears both codes and shows "<-->"
        ' as the description.
        If DocCusto = False Then
            CodIntDocCusto = ""
            CodDocCusto.Tag = ""
            CodDocCusto.Text = "<-->"
        End If

    End Sub

    ''' <summary>
    ''' RegEspecialidade acts as a cache: it is reloaded only when it has no code yet or its code
    ''' differs from the control's Tag. CustoHH is overwritten only on a reload, so redisplaying the
    ''' same specialty keeps a cost the user edited.
    ''' </summary>
    Public Sub CarregarEspecialidade()
        Dim Actualizado As Boolean = False
        With RegEspecialidade
            If String.IsNullOrEmpty(.CodEspecialidade) OrElse .CodEspecialidade <> CodEspecialidade.Tag Then
                .CodEspecialidade = CodEspecialidade.Tag
                Funções.CarregarEspecialidade(RegEspecialidade)
                Actualizado = True
            End If
            ' Tag and Text are always rewritten from the cached record, so the control shows the
            ' code as the loaded record holds it.
            CodEspecialidade.Tag = .CodEspecialidade
            CodEspecialidade.Text = .Texto.ToUpper
            If Actualizado = True Then
                CustoHH.Text = .CustoHH.ToDecimal
            End If
        End With
    End Sub

    Public Sub CarregarHorarioTrabalho()
        ' Uses the same cache rule as the specialty loader: the schedule is reloaded only when its
        ' code is empty or has changed, and the control is then refreshed from RegHorTrab.
        With RegHorTrab
            If String.IsNullOrEmpty(.CodHorTrab) OrElse .CodHorTrab <> CodHorTrab.Tag Then
                .CodHorTrab = CodHorTrab.Tag
                Parametros.CarregarHorarioTrabalho(RegHorTrab)
            End If
            CodHorTrab.Tag = .CodHorTrab
            CodHorTrab.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarRubrica()
        ' RegRubrica is reloaded only when the control's code differs from the cached one or the
        ' cache is empty; otherwise the cached description is shown again.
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
    ''' Removes the selected document from the list only after a Yes answer; DefaultButton2 makes No
    ''' the default. The form is then marked as changed.
    ''' </summary>
    Public Sub ExcluirRegDocumento()
        Dim StrSql As String = String.Empty
        Dim Num As Integer = 0

        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                If MsgBox(LoadString("F0668") & " " & .SelectedItems(0).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) = MsgBoxResult.Yes Then
                    Num = .SelectedItems(0).Index
                    .Items.RemoveAt(Num)
                    If .Items.Count <> 0 Then
                        ' Selection stays at the removed item's index, or moves to the new last
                        ' item: removing index 2 of 3 leaves 2 items, so index 1 is selected.
                        If .Items.Count <= Num Then Num = .Items.Count - 1
                        .Items(Num).Selected = True
                        .Items(Num).Focused = True
                    End If
                    ' Columns are resized after the removal, since the remaining rows may need
                    ' different widths.
                    RedimListView(LVDocumentos)
                    Aplicar.Enabled = True
                End If
            Else
                MsgBox(LoadString("F0664"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

#End Region

End Class
