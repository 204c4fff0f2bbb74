' Drives a record editing form: choosing a picture, adding related entries, opening attached
' documents, stepping through records, saving on OK, and filling two trees from datasets. Reg and
' TotalReg hold the position within Principal.SelUtilizadores.LVParam, and Aplicar.Enabled serves
' as the unsaved-changes flag that the picture picker sets and that the move and OK handlers read.
' Saving always goes through VerificarAcesso and then GravarUtilizador, and every move ends by
' calling LerUtilizador for the new record. The tree fillers read DSCentrosCusto and DSSistemas,
' and OK clears both after a successful save.
Imports WindowsControl
Imports System.Windows.Forms
Imports ObsaRen

Partial Public Class RegUtilizador
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses a picture for the record. When Ficheiros.CopiarImagens is set, the file is copied
    ''' into Ficheiros.PastaImagens under a name that is not yet taken; otherwise the chosen path is
    ''' used as it stands. Either way, success puts the path in Imagem.ImageLocation and enables
    ''' Aplicar, which marks the record as changed.
    ''' </summary>
    Private Sub Incluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Incluir.Click
        Dim Caminho As String = String.Empty
        Dim E1 As New OpenFileDialog()
        ' Suffix counter for the renaming loop; it only grows, so each new name tried is unique
        ' within this call.
        Dim IndReg As Integer = 0
        With E1
            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = True
            ' The filter text comes from Funções.LoadString; the patterns after the bar are the
            ' part the dialog actually matches against.
            .Filter = Funções.LoadString("F0512") & " (*.jpg, *.gif, *.bmp, *.png, *.tif, *.wmf)|*.jpg;*.jpeg;*.gif;*.bmp;*.png;*.tif;*.tiff;*.wmf"
            .Multiselect = False
            .Title = Funções.LoadString("F0513")
            If .ShowDialog = DialogResult.OK Then
                If Ficheiros.CopiarImagens = True Then
                    If System.IO.Directory.Exists(Ficheiros.PastaImagens) Then
                        Caminho = Ficheiros.PastaImagens & "\" & System.IO.Path.GetFileName(.FileName)
                        ' Checked against the target path in the images folder, not the source,
                        ' because that is the path that will be stored.
                        If Caminho.Length > 255 Then
                            MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        ElseIf Caminho.Contains("'") Then
                            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else
                            ' A file already in the images folder is used in place with no
                            ' copy. The file's own folder must be the images folder itself,
                            ' compared without regard to case.
                            If String.Equals(System.IO.Path.GetDirectoryName(.FileName).TrimEnd("\"c), Ficheiros.PastaImagens.TrimEnd("\"c), StringComparison.OrdinalIgnoreCase) Then
                                Imagem.BackgroundImage = Nothing
                                Imagem.ImageLocation = .FileName
                                Aplicar.Enabled = True
                            Else
                                ' Rebuilds the target path, which the earlier length and quote
                                ' checks already passed.
                                Caminho = Ficheiros.PastaImagens & "\" & System.IO.Path.GetFileName(.FileName)
                                ' Exact, case-sensitive comparison of the whole path; when equal,
                                ' the source is used where it is with no copy.
                                If Caminho = .FileName Then
                                    Imagem.BackgroundImage = Nothing
                                    Imagem.ImageLocation = .FileName
                                    Aplicar.Enabled = True
                                Else
                                    ' Every pass rebuilds the name from the original base name, so
                                    ' suffixes never stack. Example: picking foto.jpg when
                                    ' foto.jpg and foto_1.jpg already exist tries foto_1.jpg and
                                    ' then foto_2.jpg, which is the one used.
                                    Do While System.IO.File.Exists(Caminho) = True
                                        Dim FileName As String
                                        FileName = System.IO.Path.GetFileNameWithoutExtension(.FileName)
                                        IndReg += 1
                                        FileName = FileName & "_" & CStr(IndReg)
                                        FileName = Ficheiros.PastaImagens & "\" & FileName & System.IO.Path.GetExtension(.FileName)
                                        Caminho = FileName
                                    Loop
                                    ' The suffix can push the path over 255 characters. In that
                                    ' case nothing is copied and the record is not marked as
                                    ' changed.
                                    If Caminho.Length <= 255 Then
                                        Cursor = Cursors.WaitCursor
                                        ' Pauses 200 ms (0.2 × 1000) with the wait cursor showing,
                                        ' before the copy starts.
                                        System.Threading.Thread.Sleep(0.2 * 1000)
                                        Try
                                            ' Copy without overwrite. The loop above picked a name
                                            ' that did not exist, so a failure here means an I/O
                                            ' error, which goes to the error dialog.
                                            System.IO.File.Copy(.FileName, Caminho)
                                            Imagem.BackgroundImage = Nothing
                                            Imagem.ImageLocation = Caminho
                                            Aplicar.Enabled = True
                                        Catch ex As Exception
                                            Dim FormErro As New Erro With {.Produto = Principal.Produto}
                                            FormErro.CodErro.Text = ex.Message
                                            FormErro.ShowDialog()
                                        End Try
                                        Cursor = Cursors.Default
                                        ' Lets the cursor change back and the picture box repaint
                                        ' before the handler returns.
                                        Application.DoEvents()
                                    End If
                                End If
                            End If
                        End If
                    Else
                        MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                Else
                    ' Without copying, the original file's own path is stored, so the same
                    ' 255-character and quote limits apply to it directly.
                    If .FileName.Length > 255 Then
                        MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Else
                        If .FileName.Contains("'") Then
                            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            Exit Sub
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

    ''' <summary>
    ''' Each Incluir button runs its selection only when VerificarAcesso allows it.
    ''' </summary>
    Private Sub IncluirCenCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncluirCenCusto.Click
        If VerificarAcesso() = True Then
            SeleccionarCentroCusto()
        End If
    End Sub

    Private Sub IncluirCliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncluirCliente.Click
        If VerificarAcesso() = True Then
            SeleccionarCliente()
        End If
    End Sub

    Private Sub IncluirDocumento_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IncluirDocumentoMenuItem.Click, IncluirDocumento.Click
        If VerificarAcesso() = True Then
            IncluirRegDocumento()
        End If
    End Sub

    ''' <summary>
    ''' The menu item acts on whichever of the four lists has focus; when none of them does, nothing
    ''' happens.
    ''' </summary>
    Private Sub IncluirMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncluirMenuItem.Click
        If VerificarAcesso() = True Then
            If TVCenCustos.Focused = True Then
                SeleccionarCentroCusto()
            ElseIf LVClientes.Focused = True Then
                SeleccionarCliente()
            ElseIf TVSistemas.Focused = True Then
                SeleccionarSistema()
            ElseIf TVNormaMateriais.Focused = True Then
                SeleccionarNormaMateriais()
            End If
        End If
    End Sub

    Private Sub IncluirNormaMateriais_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncluirNormaMateriais.Click
        If VerificarAcesso() = True Then
            SeleccionarNormaMateriais()
        End If
    End Sub

    Private Sub IncluirSistema_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncluirSistema.Click
        If VerificarAcesso() = True Then
            SeleccionarSistema()
        End If
    End Sub

    ''' <summary>
    ''' Clicking the column already sorted reverses its order, and clicking another column sorts
    ''' that one ascending. CSClientes keeps the column and order between clicks.
    ''' </summary>
    Private Sub LVClientes_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVClientes.ColumnClick
        If e.Column = CSClientes.SortColumn Then
            ' Reverse the current sort direction for this column.
            If (CSClientes.Order = SortOrder.Ascending) Then
                CSClientes.Order = SortOrder.Descending
            Else
                CSClientes.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSClientes.SortColumn = e.Column
            CSClientes.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVClientes.ListViewItemSorter = CSClientes
        LVClientes.Sort()
    End Sub

    ''' <summary>
    ''' Same toggling as the clients list, using the CSDocumentos comparer.
    ''' </summary>
    Private Sub LVDocumentos_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVDocumentos.ColumnClick
        If e.Column = CSDocumentos.SortColumn Then
            ' Reverse the current sort direction for this column.
            If (CSDocumentos.Order = SortOrder.Ascending) Then
                CSDocumentos.Order = SortOrder.Descending
            Else
                CSDocumentos.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSDocumentos.SortColumn = e.Column
            CSDocumentos.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVDocumentos.ListViewItemSorter = CSDocumentos
        LVDocumentos.Sort()
    End Sub

    ''' <summary>
    ''' Double-clicking opens the selected document only when an item is selected; AbrirRegDocumento
    ''' does the opening.
    ''' </summary>
    Private Sub LVDocumentos_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVDocumentos.DoubleClick
        If LVDocumentos.SelectedItems.Count <> 0 Then
            AbrirRegDocumento()
        End If
    End Sub

    ''' <summary>
    ''' Sends an address only after it passes Funções.ValidarEMail; the mailto: link opens the
    ''' system's default mail handler. On an empty or invalid address, a message appears and focus
    ''' goes back to the field.
    ''' </summary>
    Private Sub Mail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mail.Click
        If Email.Text <> "" Then
            If Funções.ValidarEMail(Email.Text) Then
                Try
                    Process.Start("mailto:" & Email.Text)
                Catch ex As Exception
                    Dim FormErro As New Erro With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            Else
                MsgBox(Funções.LoadString("F0462"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Email.Focus()
            End If
        Else
            MsgBox(Funções.LoadString("F0463"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Email.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Jumps to the first record in Principal.SelUtilizadores.LVParam. If Aplicar shows unsaved
    ''' changes, Yes saves and moves only if access is granted and the save succeeds, No discards
    ''' and moves, and Cancel stays. Already at index 0, it only beeps.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        ' This local Boolean is the go-ahead flag for the move. In MoveNext_Click, the same name
        ' hides the form's MoveNext button inside that method.
        Dim MoveNext As Boolean = True
        If Reg <> 0 Then
            If Aplicar.Enabled = True Then
                Dim Result As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Result = MsgBoxResult.Cancel Then
                    MoveNext = False
                ElseIf Result = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    MoveNext = True
                ElseIf Result = MsgBoxResult.Yes Then
                    ' Stays put unless both the access check and the save succeed, so a failed
                    ' save never loses the edits.
                    MoveNext = False
                    If VerificarAcesso() = True Then
                        If GravarUtilizador() = True Then
                            Aplicar.Enabled = False
                            MoveNext = True
                        End If
                    End If
                End If
            End If
            If MoveNext = True Then
                Reg = 0
                ' Selecting the item in the main list keeps it in step with this form. The key
                ' read from the item's Text must be the record code that LerUtilizador loads.
                With Principal.SelUtilizadores.LVParam.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    RegFuncionario.CodFuncionario = .Text
                End With
                LerUtilizador()
                ' Display is one-based: with Reg = 2 and TotalReg = 10 it shows "3 / 10".
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Jumps to index TotalReg - 1 under the same unsaved-changes prompt; when already there, it
    ''' beeps.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim MoveNext As Boolean = True
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Dim Result As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Result = MsgBoxResult.Cancel Then
                    MoveNext = False
                ElseIf Result = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    MoveNext = True
                ElseIf Result = MsgBoxResult.Yes Then
                    MoveNext = False
                    If VerificarAcesso() = True Then
                        If GravarUtilizador() = True Then
                            Aplicar.Enabled = False
                            MoveNext = True
                        End If
                    End If
                End If
            End If
            If MoveNext = True Then
                Reg = TotalReg - 1
                With Principal.SelUtilizadores.LVParam.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    RegFuncionario.CodFuncionario = .Text
                End With
                LerUtilizador()
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Steps forward by one under the same prompt; at the last index (TotalReg - 1) it beeps
    ''' instead, so Reg never goes past the list.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim MoveNext As Boolean = True
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Dim Result As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Result = MsgBoxResult.Cancel Then
                    MoveNext = False
                ElseIf Result = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    MoveNext = True
                ElseIf Result = MsgBoxResult.Yes Then
                    MoveNext = False
                    If VerificarAcesso() = True Then
                        If GravarUtilizador() = True Then
                            Aplicar.Enabled = False
                            MoveNext = True
                        End If
                    End If
                End If
            End If
            If MoveNext = True Then
                Reg += 1
                With Principal.SelUtilizadores.LVParam.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    RegFuncionario.CodFuncionario = .Text
                End With
                LerUtilizador()
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Steps back by one under the same prompt; at index 0 it beeps, so Reg never goes below zero.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim MoveNext As Boolean = True
        If Reg <> 0 Then
            If Aplicar.Enabled = True Then
                Dim Result As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If Result = MsgBoxResult.Cancel Then
                    MoveNext = False
                ElseIf Result = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    MoveNext = True
                ElseIf Result = MsgBoxResult.Yes Then
                    MoveNext = False
                    If VerificarAcesso() = True Then
                        If GravarUtilizador() = True Then
                            Aplicar.Enabled = False
                            MoveNext = True
                        End If
                    End If
                End If
            End If
            If MoveNext = True Then
                Reg -= 1
                With Principal.SelUtilizadores.LVParam.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    RegFuncionario.CodFuncionario = .Text
                End With
                LerUtilizador()
                Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' The form's Tag picks the mode. "AbrirUtilizador" saves only when Aplicar shows changes and
    ''' closes without saving otherwise. "IncluirUtilizador" and "RepetirUtilizador" always save.
    ''' Setting DialogResult closes the dialog; after a failed save, the last two lines restore the
    ''' cursor and button and the form stays open.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Taking focus from the active editor raises its Leave and Validating events before
        ' anything is saved.
        OK.Focus()
        If Me.Tag = "AbrirUtilizador" Then
            If VerificarAcesso() = True Then
                If Aplicar.Enabled = True Then
                    OK.Enabled = False
                    ' Lets the disabled OK button repaint before the save runs, and keeps the user
                    ' from clicking it twice.
                    Application.DoEvents()
                    Cursor = Cursors.WaitCursor
                    If GravarUtilizador() = True Then
                        ' Both datasets are cleared only after a successful save, so a failed save
                        ' leaves the tree data in place.
                        DSCentrosCusto.Clear()
                        DSSistemas.Clear()
                        Cursor = Cursors.Default
                        OK.Enabled = True
                        DialogResult = DialogResult.OK
                    End If
                Else
                    DSCentrosCusto.Clear()
                    DSSistemas.Clear()
                    Cursor = Cursors.Default
                    OK.Enabled = True
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Me.Tag = "IncluirUtilizador" Then
            If VerificarAcesso() = True Then
                OK.Enabled = False
                Application.DoEvents()
                Cursor = Cursors.WaitCursor
                If GravarUtilizador() = True Then
                    DSCentrosCusto.Clear()
                    DSSistemas.Clear()
                    Cursor = Cursors.Default
                    OK.Enabled = True
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Me.Tag = "RepetirUtilizador" Then
            If VerificarAcesso() = True Then
                OK.Enabled = False
                Application.DoEvents()
                Cursor = Cursors.WaitCursor
                If GravarUtilizador() = True Then
                    DSCentrosCusto.Clear()
                    DSSistemas.Clear()
                    Cursor = Cursors.Default
                    OK.Enabled = True
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        Cursor = Cursors.Default
        OK.Enabled = True
    End Sub

    ''' <summary>
    ''' Focus goes to CodRubrica after the selection.
    ''' </summary>
    Private Sub Rubrica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

    ''' <summary>
    ''' Moves focus into the main list of the tab that was opened, so keyboard actions and
    ''' IncluirMenuItem, which checks focus, act on that list.
    ''' </summary>
    Private Sub TB1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB1.SelectedIndexChanged
        If TB1.SelectedIndex = 1 Then
            TVCenCustos.Select()
            TVCenCustos.Focus()
        ElseIf TB1.SelectedIndex = 2 Then
            LVClientes.Select()
            LVClientes.Focus()
        ElseIf TB1.SelectedIndex = 3 Then
            TVSistemas.Select()
            TVSistemas.Focus()
        ElseIf TB1.SelectedIndex = 4 Then
            TVNormaMateriais.Select()
            TVNormaMateriais.Focus()
        ElseIf TB1.SelectedIndex = 6 Then
            ' Mono stacks the tab's windows as it first shows it but skips the empty (unmapped) licence labels,
            ' which leaves the access editor over the profile box.
            CBPerfisUtilizador.BringToFront()
        ElseIf TB1.SelectedIndex = 7 Then
            LVDocumentos.Select()
            LVDocumentos.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Tabs 0 and 7 (the documents tab) open freely. Every other tab needs VerificarAcesso, and a
    ''' refusal cancels the switch so the current tab stays.
    ''' </summary>
    Private Sub TB1_Selecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TB1.Selecting
        If e.Action = TabControlAction.Selecting Then
            If e.TabPageIndex <> 0 Then
                If e.TabPageIndex <> 7 Then
                    If VerificarAcesso() = False Then
                        e.Cancel = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by the cost-centre and materials trees. Nested nodes toggle between image 5 when
    ''' collapsed and 7 when expanded, and level-0 nodes keep their own image.
    ''' </summary>
    Private Sub TVCenCustos_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVCenCustos.AfterCollapse, TVNormaMateriais.AfterCollapse
        If e.Node.Level <> 0 Then
            e.Node.ImageIndex = 5
            e.Node.SelectedImageIndex = 5
        End If
    End Sub

    Private Sub TVCenCustos_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVCenCustos.AfterExpand, TVNormaMateriais.AfterExpand
        If e.Node.Level <> 0 Then
            e.Node.ImageIndex = 7
            e.Node.SelectedImageIndex = 7
        End If
    End Sub

    ''' <summary>
    ''' As for the other trees, but nodes whose Tag Funções.VerificarIndisponibilidadeSistema flags
    ''' use image 6 instead of 5. This matches the 6 that ActivarTreeNodesSistemas assigns.
    ''' </summary>
    Private Sub TVSistemas_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVSistemas.AfterCollapse
        If e.Node.Level <> 0 Then
            If Funções.VerificarIndisponibilidadeSistema(CStr(e.Node.Tag)) = True Then
                e.Node.ImageIndex = 6
                e.Node.SelectedImageIndex = 6
            Else
                e.Node.ImageIndex = 5
                e.Node.SelectedImageIndex = 5
            End If
        End If
    End Sub

    ''' <summary>
    ''' Expanded counterpart: flagged nodes get image 8, others image 7.
    ''' </summary>
    Private Sub TVSistemas_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVSistemas.AfterExpand
        If e.Node.Level <> 0 Then
            If Funções.VerificarIndisponibilidadeSistema(CStr(e.Node.Tag)) = True Then
                e.Node.ImageIndex = 8
                e.Node.SelectedImageIndex = 8
            Else
                e.Node.ImageIndex = 7
                e.Node.SelectedImageIndex = 7
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the stored picture with the shell's default program. When the file is missing, nothing
    ''' happens.
    ''' </summary>
    Private Sub Ver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ver.Click
        If System.IO.File.Exists(Imagem.ImageLocation) = True Then
            Try
                Process.Start(Imagem.ImageLocation)
            Catch ex As Exception
                Dim FormErro As New Erro With {.Produto = Principal.Produto}
                FormErro.CodErro.Text = ex.Message
                FormErro.ShowDialog()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' An item's Text is taken as a file path and opened through the shell. The handler reports a
    ''' missing selection, a missing file, or a failed launch with separate messages, and always
    ''' returns focus to the list.
    ''' </summary>
    Public Sub AbrirRegDocumento()
        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                If System.IO.File.Exists(.SelectedItems(0).Text) = True Then
                    Try
                        Process.Start(.SelectedItems(0).Text)
                    Catch
                        MsgBox(Funções.LoadString("F1007"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End Try
                Else
                    MsgBox(Funções.LoadString("F0669"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Needs an item selected in Principal.SelUtilizadores.LVParam, because index 0 of
    ''' SelectedItems is read. It sets Reg and TotalReg for the move buttons, and the code field is
    ''' disabled so an existing record's key stays unchanged.
    ''' </summary>
    Public Sub AbrirUtilizador()
        CodUtilizador.Enabled = False
        With Principal.SelUtilizadores.LVParam
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
            RegFuncionario.CodFuncionario = .Items(Reg).Text
            LerUtilizador()
        End With
    End Sub

    ''' <summary>
    ''' Adds child nodes to Node from DSCentrosCusto rows whose CodCenPai equals Node's Tag, then
    ''' recurses into every child. The result is a depth-first build of the whole subtree. Only the
    ''' starting node needs a NodeFont, because each child gets one before the recursion reaches it.
    ''' </summary>
    Public Sub ActivarTreeNodesCentrosCusto(ByRef Node As TreeNode)
        If DSCentrosCusto.Tables.Count <> 0 Then
            Try
                ' An empty Tag selects top-level rows, those whose parent is null or empty.
                ' Otherwise a Tag such as A1 becomes the filter CodCenPai = 'A1', after it passes
                ' through Funções.FixString.
                Dim RegEncontrado As DataRow() = DSCentrosCusto.Tables(0).Select(If(String.IsNullOrEmpty(CStr(Node.Tag)),
                                                                                    "CodCenPai IS NULL OR CodCenPai = ''",
                                                                                    "CodCenPai = '" & Funções.FixString(CStr(Node.Tag)) & "'"))
                For i As Integer = 0 To RegEncontrado.Length - 1
                    ' This DataRow named Reg hides the form's Reg field within the loop.
                    Dim Reg As DataRow = RegEncontrado(i)
                    If Reg.IsNull("CodCenCst") = False AndAlso Reg("CodCenCst") <> "" Then
                        ' Skips codes that already have a node under this parent, so calling this
                        ' again on a filled tree adds no duplicates.
                        Dim Aux As TreeNode = (From Item As TreeNode In Node.Nodes
                                                Where Item.Tag = Reg("CodCenCst")
                                                Select Item).FirstOrDefault
                        If Aux Is Nothing Then
                            Dim treeN As New TreeNode With {.Tag = Reg("CodCenCst"),
                                                            .Text = CStr(Reg("CodCenCst") & DscParam.DscCentroCusto(Reg, Idioma, True)),
                                                            .ImageIndex = 5,
                                                            .SelectedImageIndex = 5}
                            Node.Nodes.Add(treeN)
                        End If
                    End If
                Next
            Catch ex As Exception
                Dim FormErro As New Erro With {.Produto = Principal.Produto}
                FormErro.CodErro.Text = ex.Message
                FormErro.ShowDialog()
            End Try
        End If
        ' Every child, old or new, takes the parent's colour and a regular-weight font in the
        ' parent's face and size.
        For Each CenCst As TreeNode In Node.Nodes
            CenCst.ForeColor = Node.ForeColor
            CenCst.NodeFont = New System.Drawing.Font(Node.NodeFont.Name, Node.NodeFont.Size, System.Drawing.FontStyle.Regular)
            ActivarTreeNodesCentrosCusto(CenCst)
        Next
    End Sub

    ''' <summary>
    ''' Same tree building as for cost centres, but over DSSistemas, with CodGraGrp as the parent
    ''' column and CodSistem as the node key.
    ''' </summary>
    Public Sub ActivarTreeNodesSistemas(ByRef Node As TreeNode)
        If DSSistemas.Tables.Count <> 0 Then
            Try
                Dim RegEncontrado As DataRow() = DSSistemas.Tables(0).Select(If(String.IsNullOrEmpty(CStr(Node.Tag)),
                                                                                    "CodGraGrp IS NULL OR CodGraGrp = ''",
                                                                                    "CodGraGrp = '" & Funções.FixString(CStr(Node.Tag)) & "'"))
                For i As Integer = 0 To RegEncontrado.Length - 1
                    Dim Reg As DataRow = RegEncontrado(i)
                    If Reg.IsNull("CodSistem") = False AndAlso Reg("CodSistem") <> "" Then
                        Dim Aux As TreeNode = (From Item As TreeNode In Node.Nodes
                                                Where Item.Tag = Reg("CodSistem")
                                                Select Item).FirstOrDefault
                        If Aux Is Nothing Then
                            Dim treeN As New TreeNode With {.Tag = Reg("CodSistem"),
                                                            .Text = CStr(Reg("CodSistem") & DscParam.DscSistema(Reg, Idioma, True))}
                            ' Image 6 only when IndSistem is present and true; a null or false
                            ' flag gives image 5.
                            treeN.ImageIndex = If(Reg.IsNull("IndSistem") = False AndAlso CBool(Reg("IndSistem")) = True, 6, 5)
                            treeN.SelectedImageIndex = If(Reg.IsNull("IndSistem") = False AndAlso CBool(Reg("IndSistem")) = True, 6, 5)
                            Node.Nodes.Add(treeN)
                        End If
                    End If
                Next
            Catch ex As Exception
                Dim FormErro As New Erro With {.Produto = Principal.Produto}
                FormErro.CodErro.Text = ex.Message
                FormErro.ShowDialog()
            End Try
        End If
        ' Restyles each child like its parent and recurses, so the whole subtree is filled from
        ' the dataset.
        For Each Sistema As TreeNode In Node.Nodes
            Sistema.ForeColor = Node.ForeColor
            Sistema.NodeFont = New System.Drawing.Font(Node.NodeFont.Name, Node.NodeFont.Size, System.Drawing.FontStyle.Regular)
            ActivarTreeNodesSistemas(Sistema)
        Next
    End Sub
End Class
