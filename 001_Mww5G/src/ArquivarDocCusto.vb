' Lets the user mark cost records in the Gastos table as inactive (FlgActivo = False) and then
' greys the matching rows in Principal.ListView. The user can target the single record whose code
' is in OpUm.Tag, the selected rows, every listed row, or every record dated on or before a chosen
' date. OK_Click checks the CST005 permission and then calls ArquivarDocumentosCusto. That
' function asks for confirmation, may require an authorization dialog depending on
' Principal.Produto, and then runs the update; the date option is first validated by ValidarDados.
' The form's DialogResult becomes OK only when that function returns True.
Option Explicit On

Public Class ArquivarDocCusto
    ''' <summary>
    ''' Helper shared by every method for loading strings, checking access and updating the
    ''' database. Load copies Principal.Produto into it before any text is loaded.
    ''' </summary>
    Dim Funções As ObsaRen.Functions = New ObsaRen.Functions

    Private Sub ArquivarDocCusto_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Enter triggers OK and Esc triggers Cancelar.
        Me.AcceptButton = OK
        Me.CancelButton = Cancelar

        ' Set before the With block so that every helper call below already runs with the current
        ' product.
        Funções.Produto = Principal.Produto
        With Funções
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Arquivar)
            Me.Text = .LoadString("F3643")
            Me.OpData.Text = .LoadString("F3646")
            ' Places the date picker 10 pixels to the right of the OpData option, whose text has
            ' just changed. For example, an option 120 pixels wide gives an X of 18 + 120 + 10 =
            ' 148.
            Me.DataDoc.Location = New Point(18 + Me.OpData.Width + 10, Me.DataDoc.Location.Y)

            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
        End With
        ' The single-record option starts selected.
        OpUm.Checked = True

    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click

        ' Setting DialogResult on a modal form closes it.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' Picking a date switches to the date option, so the user need not tick it as well.
    ''' </summary>
    Private Sub DataDoc_DateValueChanged() Handles DataDoc.DateValueChanged

        OpData.Checked = True

    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        ' Without CST005 access nothing happens and the form stays open.
        If Not Funções.VerificarAcesso(Principal.Utilizador, "CST005", True) Then
            Exit Sub
        Else
            ' On False the form stays open; the called function has already re-enabled OK and
            ' restored the cursor.
            If ArquivarDocumentosCusto() Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True once an update has been attempted, and False if the user declines, is not
    ''' authorized, the date is invalid, or the single or by-date update fails. Pedido is created on
    ''' every call and disposed at the end, even when it is never shown.
    ''' </summary>
    Public Function ArquivarDocumentosCusto() As Boolean
        Using Pedido As New ObsaRen.ApagarPosto
        ' One parameter, because only the FlgActivo field is changed.
        Dim UpPost(0) As ObsaRen.Functions.Param
        Dim Autorizado As Boolean = False

        If OpUm.Checked Then
            If MsgBox(Funções.LoadString("F3647") & Environment.NewLine & Environment.NewLine &
                            " - " & OpUm.Text & Environment.NewLine & Environment.NewLine &
                            Funções.LoadString("F1065"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
                            Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                ' AWWE, IWWE and MWWE need no further authorization. AWW, IWW and MWW need
                ' ApagarPosto to close with OK. Any other product leaves Autorizado False, so
                ' nothing is archived. The same rule is repeated in every branch.
                If Principal.Produto = "AWWE" Or Principal.Produto = "IWWE" Or Principal.Produto = "MWWE" Then
                    Autorizado = True

                ElseIf Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
                    Autorizado = False
                    With Pedido
                        ' The dialog receives this form's tag, the product and the current user's
                        ' employee code before it is shown modally.
                        .Tag = "ArquivarDocCusto"
                        .Produto = Principal.Produto
                        With .Utilizador
                            .Text = Principal.Utilizador.CodFuncionario
                        End With

                        .ShowDialog()
                        ' Lets pending window messages run after the dialog closes, before the
                        ' wait cursor and the update begin.
                        Application.DoEvents()
                        If .DialogResult = Windows.Forms.DialogResult.OK Then
                            Autorizado = True
                        End If
                    End With
                End If

                If Autorizado Then

                    ' OK is disabled and the wait cursor shown during the update. Every path that
                    ' returns False restores both; on success they stay as they are because the
                    ' form then closes.
                    OK.Enabled = False
                    Me.Cursor = Cursors.WaitCursor
                    UpPost(0).Campo = "FlgActivo"
                    UpPost(0).Tipo = DbType.Boolean
                    UpPost(0).Valor = False

                    ' Updates only the record whose CodGastos equals OpUm.Tag after it passes
                    ' through FixString.
                    If Funções.BDActualizar("Gastos", UpPost, "CodGastos = '" & Funções.FixString(OpUm.Tag) & "'") Then
                        ' Only the first selected row whose Tag equals OpUm.Tag is greyed. If that
                        ' record is not among the selected rows, the database still changes but no
                        ' row is greyed, and True is still returned.
                        For Each Item As ListViewItem In Principal.ListView.SelectedItems
                            If Item.Tag = OpUm.Tag Then
                                Item.ForeColor = Color.Gray
                                ' The grey colour and image 41 are how every branch marks an
                                ' archived row.
                                Item.ImageIndex = 41
                                Exit For
                            End If
                        Next
                        Return True

                    Else
                        OK.Enabled = True
                        Me.Cursor = Cursors.Default
                        Return False
                    End If

                Else
                    OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    Return False
                End If

            Else
                OK.Enabled = True
                Me.Cursor = Cursors.Default
                Return False
            End If

        ElseIf OpSel.Checked Then
            ' Uses the same prompt string as OpTodos; only the option text shown differs.
            If MsgBox(Funções.LoadString("F3648") & Environment.NewLine & Environment.NewLine &
                            " - " & OpSel.Text & Environment.NewLine & Environment.NewLine &
                            Funções.LoadString("F1065"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
                            Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                If Principal.Produto = "AWWE" Or Principal.Produto = "IWWE" Or Principal.Produto = "MWWE" Then
                    Autorizado = True

                ElseIf Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
                    Autorizado = False
                    With Pedido
                        .Tag = "ArquivarDocCusto"
                        .Produto = Principal.Produto
                        With .Utilizador
                            .Text = Principal.Utilizador.CodFuncionario
                        End With

                        .ShowDialog()
                        Application.DoEvents()
                        If .DialogResult = Windows.Forms.DialogResult.OK Then
                            Autorizado = True
                        End If
                    End With
                End If

                If Autorizado Then

                    OK.Enabled = False
                    Me.Cursor = Cursors.WaitCursor

                    UpPost(0).Campo = "FlgActivo"
                    UpPost(0).Tipo = DbType.Boolean
                    UpPost(0).Valor = False

                    ' One update per selected row, and a row is greyed only if its own update
                    ' succeeds. Failed rows are skipped silently and True is still returned. An
                    ' empty selection returns True with nothing changed.
                    For Each Item As ListViewItem In Principal.ListView.SelectedItems
                        If Funções.BDActualizar("Gastos", UpPost, "CodGastos = '" & Funções.FixString(Item.Tag) & "'") Then
                            Item.ForeColor = Color.Gray
                            Item.ImageIndex = 41
                        End If
                    Next

                    Return True

                Else
                    OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    Return False
                End If

            Else
                OK.Enabled = True
                Me.Cursor = Cursors.Default
                Return False
            End If

        ElseIf OpTodos.Checked Then
            If MsgBox(Funções.LoadString("F3648") & Environment.NewLine & Environment.NewLine &
                            " - " & OpTodos.Text & Environment.NewLine & Environment.NewLine &
                            Funções.LoadString("F1065"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
                            Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                If Principal.Produto = "AWWE" Or Principal.Produto = "IWWE" Or Principal.Produto = "MWWE" Then
                    Autorizado = True

                ElseIf Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
                    Autorizado = False
                    With Pedido
                        .Tag = "ArquivarDocCusto"
                        .Produto = Principal.Produto
                        With .Utilizador
                            .Text = Principal.Utilizador.CodFuncionario
                        End With

                        .ShowDialog()
                        Application.DoEvents()
                        If .DialogResult = Windows.Forms.DialogResult.OK Then
                            Autorizado = True
                        End If
                    End With
                End If

                If Autorizado Then

                    OK.Enabled = False
                    Me.Cursor = Cursors.WaitCursor

                    UpPost(0).Campo = "FlgActivo"
                    UpPost(0).Tipo = DbType.Boolean
                    UpPost(0).Valor = False

                    ' Covers only the rows currently in the list, not every record in the table.
                    For Each Item As ListViewItem In Principal.ListView.Items
                        If Funções.BDActualizar("Gastos", UpPost, "CodGastos = '" & Funções.FixString(Item.Tag) & "'") Then
                            Item.ForeColor = Color.Gray
                            Item.ImageIndex = 41
                        End If
                    Next

                    Return True

                Else
                    OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    Return False
                End If

            Else
                OK.Enabled = True
                Me.Cursor = Cursors.Default
                Return False
            End If

        ElseIf OpData.Checked Then
            ' The date is validated before any confirmation or authorization is asked.
            If ValidarDados() Then
                If MsgBox(Funções.LoadString("F3649") & " " & DataDoc.DateValue & Environment.NewLine & Environment.NewLine &
                                Funções.LoadString("F1065"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
                                Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                    If Principal.Produto = "AWWE" Or Principal.Produto = "IWWE" Or Principal.Produto = "MWWE" Then
                        Autorizado = True

                    ElseIf Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
                        Autorizado = False
                        With Pedido
                            .Tag = "ArquivarDocCusto"
                            .Produto = Principal.Produto
                            With .Utilizador
                                .Text = Principal.Utilizador.CodFuncionario
                            End With

                            .ShowDialog()
                            Application.DoEvents()
                            If .DialogResult = Windows.Forms.DialogResult.OK Then
                                Autorizado = True
                            End If
                        End With
                    End If

                    If Autorizado Then

                        OK.Enabled = False
                        Me.Cursor = Cursors.WaitCursor

                        UpPost(0).Campo = "FlgActivo"
                        UpPost(0).Tipo = DbType.Boolean
                        UpPost(0).Valor = False

                        ' A single update covers every record dated on or before the chosen date,
                        ' including records that are not shown in the list.
                        If Funções.BDActualizar("Gastos", UpPost, "DatGastos <= " & Funções.FData(DataDoc.DateValue)) Then

                            For Each Item As ListViewItem In Principal.ListView.Items
                                ' Column 1 is read as the row's date; rows whose text is not a
                                ' date are left unchanged.
                                If IsDate(Item.SubItems(1).Text) Then
                                    ' Uses the same inclusive comparison as the database filter.
                                    ' With the 10th chosen, rows dated the 10th or earlier are
                                    ' greyed and the 11th is not.
                                    If CDate(Item.SubItems(1).Text) <= CDate(DataDoc.DateValue) Then
                                        Item.ForeColor = Color.Gray
                                        Item.ImageIndex = 41
                                    End If
                                End If
                            Next

                        Else
                            OK.Enabled = True
                            Me.Cursor = Cursors.Default
                            Return False
                        End If

                        ' Reached only after a successful bulk update. The list loop does not
                        ' affect the result.
                        Return True

                    Else
                        OK.Enabled = True
                        Me.Cursor = Cursors.Default
                        Return False
                    End If

                Else
                    OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    Return False
                End If
            Else
                OK.Enabled = True
                Me.Cursor = Cursors.Default
                Return False
            End If

        Else
            ' No option is checked, so nothing is archived.
            OK.Enabled = True
            Me.Cursor = Cursors.Default
            Return False
        End If
        End Using

    End Function

    ''' <summary>
    ''' Checks that the date is present, parses as a date and lies strictly before today. Each
    ''' failure shows a message, focuses the picker and returns False.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        If String.IsNullOrEmpty(DataDoc.DateValue) Then
            MsgBox(Funções.LoadString("F0133"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DataDoc.Focus()
            Return False
        End If

        If Not IsDate(DataDoc.DateValue) Then
            MsgBox(Funções.LoadString("F0152"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataDoc.Focus()
            Return False
        End If

        ' Rejects today and any later date. If today is the 15th, the 14th passes and the 15th
        ' fails.
        If CDate(DataDoc.DateValue) >= Now.Date Then
            MsgBox(Funções.LoadString("F1260"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataDoc.Focus()
            Return False
        End If

        Return True

    End Function

End Class
