' Event handlers for an article master form. They cover the per-language description editor,
' attaching and removing a picture, framing ten labels, sorting and guarding the warehouse check
' list, stepping through the records of the list that opened the form, and committing with OK. The
' form's Tag selects the mode: AbrirMaterial or AbrirMaterialNormaMateriais edit existing
' articles, while the IncluirMaterial variants and RepetirMaterial create one. Reg and TotalReg
' index into the host list, Artigo holds the code that LerArtigo loads, and Aplicar.Enabled serves
' as the unsaved-changes flag that navigation and OK consult. AbrirArtigo must set Reg and
' TotalReg before the navigation buttons are used.
Imports System.Windows.Forms.ListView
Imports System.IO
Imports GalteTra
Imports System.Data.SqlClient
Imports ObsaRen

Partial Public Class RegMaterialMestreArtigos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ctrl+T on the description box opens the ParamIdioma translation dialog. Idioma values 0 to
    ''' 20 each map to one Descricao field, and any other value is treated as PT. If the dialog
    ''' returns OK, its DscParam replaces the form's copy. The box then shows the current language's
    ''' text, or the PT text when that is empty. For example, with Idioma = 4 and DescricaoFR blank,
    ''' the box shows DescricaoPT.
    ''' </summary>
    Private Sub DscArtigo_KeyDown(sender As Object, e As KeyEventArgs) Handles DscArtigo.KeyDown

        Dim Frm As ParamIdioma

        ' In VB, = binds tighter than And, so this reads as e.Control And (e.KeyCode = Keys.T): a
        ' Boolean test for the Ctrl+T combination.
        If e.Control And e.KeyCode = Keys.T Then
            ' StartsWith matches IncluirMaterial, IncluirMaterialNormaMateriais,
            ' IncluirMaterialPedido and IncluirMaterialPedidoCmp. In those modes the typed text is
            ' first stored in the current language's slot so that the dialog opens with it. In
            ' open and repeat modes, DscParam is passed to the dialog as it stands.
            If Tag.ToString.StartsWith("IncluirMaterial") Then
                If Idioma = 0 Then
                    DscParam.DescricaoEN = DscArtigo.Text.Trim
                ElseIf Idioma = 1 Then
                    DscParam.DescricaoES = DscArtigo.Text.Trim
                ElseIf Idioma = 2 Then
                    DscParam.DescricaoPT = DscArtigo.Text.Trim
                ElseIf Idioma = 3 Then
                    DscParam.DescricaoRO = DscArtigo.Text.Trim
                ElseIf Idioma = 4 Then
                    DscParam.DescricaoFR = DscArtigo.Text.Trim
                ElseIf Idioma = 5 Then
                    DscParam.DescricaoBR = DscArtigo.Text.Trim
                ElseIf Idioma = 6 Then
                    DscParam.DescricaoRU = DscArtigo.Text.Trim
                ElseIf Idioma = 7 Then
                    DscParam.DescricaoVN = DscArtigo.Text.Trim
                ElseIf Idioma = 8 Then
                    DscParam.DescricaoIT = DscArtigo.Text.Trim
                ElseIf Idioma = 9 Then
                    DscParam.DescricaoCZ = DscArtigo.Text.Trim
                ElseIf Idioma = 10 Then
                    DscParam.DescricaoPL = DscArtigo.Text.Trim
                ElseIf Idioma = 11 Then
                    DscParam.DescricaoNO = DscArtigo.Text.Trim
                ElseIf Idioma = 12 Then
                    DscParam.DescricaoTH = DscArtigo.Text.Trim
                ElseIf Idioma = 13 Then
                    DscParam.DescricaoDE = DscArtigo.Text.Trim
                ElseIf Idioma = 14 Then
                    DscParam.DescricaoCN = DscArtigo.Text.Trim
                ElseIf Idioma = 15 Then
                    DscParam.DescricaoSA = DscArtigo.Text.Trim
                ElseIf Idioma = 16 Then
                    DscParam.DescricaoNL = DscArtigo.Text.Trim
                ElseIf Idioma = 17 Then
                    DscParam.DescricaoHU = DscArtigo.Text.Trim
                ElseIf Idioma = 18 Then
                    DscParam.DescricaoHR = DscArtigo.Text.Trim
                ElseIf Idioma = 19 Then
                    DscParam.DescricaoBA = DscArtigo.Text.Trim
                ElseIf Idioma = 20 Then
                    DscParam.DescricaoSR = DscArtigo.Text.Trim
                Else
                    DscParam.DescricaoPT = DscArtigo.Text.Trim
                End If
            End If
            ' The dialog receives the form's current DscParam, and its Tag identifies this form as
            ' the caller.
            Frm = New ParamIdioma With {
                .DscParam = DscParam,
                .Tag = "MestreArtigos"
            }
            If Frm.ShowDialog() = DialogResult.OK Then
                ' Only an OK result takes the edited translations back; cancelling leaves DscParam
                ' and the text box untouched.
                DscParam = Frm.DscParam
                If Idioma = 0 Then
                    DscArtigo.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                ElseIf Idioma = 1 Then
                    DscArtigo.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                ElseIf Idioma = 2 Then
                    ' Index 2 is PT itself, so no fallback is needed here.
                    DscArtigo.Text = DscParam.DescricaoPT
                ElseIf Idioma = 3 Then
                    DscArtigo.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                ElseIf Idioma = 4 Then
                    DscArtigo.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                ElseIf Idioma = 5 Then
                    DscArtigo.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                ElseIf Idioma = 6 Then
                    DscArtigo.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                ElseIf Idioma = 7 Then
                    DscArtigo.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                ElseIf Idioma = 8 Then
                    DscArtigo.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                ElseIf Idioma = 9 Then
                    DscArtigo.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                ElseIf Idioma = 10 Then
                    DscArtigo.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                ElseIf Idioma = 11 Then
                    DscArtigo.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                ElseIf Idioma = 12 Then
                    DscArtigo.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                ElseIf Idioma = 13 Then
                    DscArtigo.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                ElseIf Idioma = 14 Then
                    DscArtigo.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                ElseIf Idioma = 15 Then
                    DscArtigo.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                ElseIf Idioma = 16 Then
                    DscArtigo.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                ElseIf Idioma = 17 Then
                    DscArtigo.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                ElseIf Idioma = 18 Then
                    DscArtigo.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                ElseIf Idioma = 19 Then
                    DscArtigo.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                ElseIf Idioma = 20 Then
                    DscArtigo.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                Else
                    DscArtigo.Text = DscParam.DescricaoPT
                End If
                ' Marks the record as changed, so navigation will prompt and OK will save.
                Aplicar.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes the article picture, but only when an image is loaded or a figure name is set.
    ''' DefaultButton2 makes No the preselected answer, so pressing Enter does not delete.
    ''' </summary>
    Private Sub ExcluirMenuItem_Click(sender As Object, e As EventArgs) Handles ExcluirMenuItem.Click

        If Imagem.Image IsNot Nothing Or Figura.Text <> "" Then
            If MsgBox(Funções.LoadString("F1739"), MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                ' The loaded Image is disposed before the reference is dropped, so its bitmap
                ' resources are released rather than left to the garbage collector.
                If Imagem.Image IsNot Nothing Then Imagem.Image.Dispose()
                Imagem.Image = Nothing
                ' Clearing ImageLocation also makes VerMenuItem_Click do nothing until a new
                ' picture is chosen.
                Imagem.ImageLocation = ""
                Figura.Text = ""
                Aplicar.Enabled = True
            End If
        End If

    End Sub

    Private Sub IncluirMenuItem_Click(sender As Object, e As EventArgs) Handles IncluirMenuItem.Click

        SeleccionarFigura()

    End Sub

    ''' <summary>
    ''' One shared Paint handler draws a 1-pixel CadetBlue frame on ten labels. sender is typed
    ''' Object, so Width and Height are resolved by late binding.
    ''' </summary>
    Private Sub LBCar01_Paint(sender As Object, e As PaintEventArgs) Handles LBCar01.Paint, LBCar02.Paint, LBCar03.Paint, LBCar04.Paint,
        LBCar05.Paint, LBCar06.Paint, LBCar07.Paint, LBCar08.Paint, LBCar09.Paint, LBCar10.Paint

        ' DrawRectangle covers width + 1 by height + 1 pixels, so one is subtracted to keep the
        ' right and bottom edges inside the control. For a 100x20 label the frame spans pixels
        ' 0-99 by 0-19.
        Dim Rec As New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        e.Graphics.DrawRectangle(Pens.CadetBlue, Rec)


    End Sub

    ''' <summary>
    ''' Sets how the CSArmazens comparer treats the clicked column before sorting. Columns 0 and 1
    ''' compare as text and columns 2 and 3 as numbers. A click on any other column keeps the
    ''' previous Data and Numeric settings.
    ''' </summary>
    Private Sub LVArmazens_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVArmazens.ColumnClick

        Select Case e.Column
            Case 0
                CSArmazens.Data = False
                CSArmazens.Numeric = False
            Case 1
                CSArmazens.Data = False
                CSArmazens.Numeric = False
            Case 2
                CSArmazens.Data = False
                CSArmazens.Numeric = True
            Case 3
                CSArmazens.Data = False
                CSArmazens.Numeric = True
        End Select
        ' Clicking the column that is already sorted flips its direction. Clicking a different
        ' column makes it the sort column, starting ascending.
        If e.Column = CSArmazens.SortColumn Then
            ' Inverter a ordem de ordenação
            CSArmazens.Order = If(CSArmazens.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            ' Ordenar a coluna seleccionada
            CSArmazens.SortColumn = e.Column
            CSArmazens.Order = SortOrder.Ascending
        End If

        ' Efectuar a ordenação
        LVArmazens.Sort()

    End Sub

    ''' <summary>
    ''' Guards changes to warehouse check boxes while the form is in edit mode (Alterar) and the
    ''' list has focus; otherwise every change passes through unchanged. A toggle is accepted only
    ''' when the mouse is within 20 pixels of the list's left edge; anywhere else the old state is
    ''' restored. The position is read from the mouse even when the toggle comes from the keyboard.
    ''' Unchecking is refused in three cases, tested in order, and the database is queried only if
    ''' the first two do not settle it.
    ''' </summary>
    Private Sub LVArmazens_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles LVArmazens.ItemCheck

        Dim SQLDoc As String
        Dim PosX As Int32 = LVArmazens.PointToClient(Cursor.Position).X
        Dim ManterArmazem As Boolean = False

        If Alterar And LVArmazens.Focused Then
            ' Checking a box is always allowed inside this band; only the Checked-to-unchecked
            ' direction is examined below.
            If PosX <= 20 Then
                If e.CurrentValue = CheckState.Checked Then
                    ' Column 2 text is compared with 0 through implicit numeric conversion. Any
                    ' non-zero value keeps the warehouse assigned.
                    If LVArmazens.Items(e.Index).SubItems(2).Text <> 0 Then
                        ManterArmazem = True
                    End If
                    ' In the two Pedido modes, the warehouse named by CodArmazem cannot be
                    ' removed. An empty or null CodArmazem disables this rule.
                    If (Tag = "IncluirMaterialPedido" Or Tag = "IncluirMaterialPedidoCmp") AndAlso (Not String.IsNullOrEmpty(CodArmazem) And LVArmazens.Items(e.Index).Text = CodArmazem) Then
                        ManterArmazem = True
                    End If
                    If Not ManterArmazem Then
                        ' Counts Movimentos rows for this warehouse and article. Both values pass
                        ' through Funções.FixString before being concatenated into the SQL text.
                        SQLDoc = "SELECT COUNT(UltMovMto) AS Total FROM Movimentos WHERE CodArmaze = '" & Funções.FixString(LVArmazens.Items(e.Index).Text) &
                             "' AND CodArtigo = '" & Funções.FixString(Artigo) & "'"
                        Using Tb = Funções.BDSelect(SQLDoc)
                            If Tb.Tables.Count <> 0 AndAlso Tb.Tables(0).Rows.Count <> 0 Then
                                Try
                                    ' The Total column is checked for null before CInt. Any
                                    ' exception raised while reading it is swallowed, which leaves
                                    ' ManterArmazem False and lets the uncheck proceed.
                                    If Not Tb.Tables(0).Rows(0).IsNull("Total") AndAlso CInt(Tb.Tables(0).Rows(0)("Total")) <> 0 Then
                                        ManterArmazem = True
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                            Tb.Clear()
                        End Using
                    End If
                    ' Forcing NewValue back to Checked cancels the uncheck before the list applies
                    ' it.
                    If ManterArmazem Then e.NewValue = CheckState.Checked
                End If
            Else
                e.NewValue = e.CurrentValue
            End If
        End If

    End Sub

    ''' <summary>
    ''' ItemChecked fires after ItemCheck has settled the final value. Each accepted change in edit
    ''' mode re-runs VerificarArmazens and marks the form as changed.
    ''' </summary>
    Private Sub LVArmazens_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LVArmazens.ItemChecked

        If Alterar Then
            VerificarArmazens()
            Aplicar.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Jumps to the first record. Reg is zero-based, so a beep means the form is already at the
    ''' first record. With unsaved changes the user is asked first. Cancel stays put, No discards
    ''' the changes, and Yes moves only if the user holds MAT001 access and GravarArtigo succeeds.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click

        Dim Resp As MsgBoxResult
        Dim Cont As Boolean = True
        Dim Item As ListViewItem
        Dim Item1 As System.Windows.Forms.ListViewItem

        If Reg <> 0 Then
            If Aplicar.Enabled Then
                ' The style flags add up numerically: AbortRetryIgnore (2) plus OkCancel (1)
                ' equals 3, the value of YesNoCancel. That is why Yes, No and Cancel are the
                ' results tested below.
                Resp = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                If Resp = MsgBoxResult.Cancel Then
                    Cont = False
                ElseIf Resp = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Cont = True
                ElseIf Resp = MsgBoxResult.Yes Then
                    Cont = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                        If GravarArtigo() Then
                            Aplicar.Enabled = False
                            Cont = True
                        End If
                    End If
                End If
            End If
            If Cont Then
                Reg = 0
                ' The host list depends on the mode. Principal.ListView holds the article code in
                ' the item text, while SelArtigos.LVParam holds it in the item Tag. Selecting and
                ' scrolling to the item keeps the host list in step with the form. In any other
                ' mode Reg and the counter change, but no article is loaded.
                If Tag = "AbrirMaterial" Then
                    Item = Principal.ListView.Items(Reg)
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                    Artigo = Item.Text
                    LerArtigo()
                    Item = Nothing
                ElseIf Tag = "AbrirMaterialNormaMateriais" Then
                    Item1 = Principal.SelArtigos.LVParam.Items(Reg)
                    Item1.Selected = True
                    Item1.Focused = True
                    Item1.EnsureVisible()
                    Artigo = Item1.Tag
                    LerArtigo()
                    Item1 = Nothing
                End If
                ' The counter is shown one-based; for example, Reg = 0 with TotalReg = 12 displays
                ' "1 / 12".
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Jumps to index TotalReg - 1, using the same save prompt and host-list lookup as
    ''' MoveFirst_Click. It beeps when the form is already there.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click

        Dim Resp As MsgBoxResult
        Dim Cont As Boolean = True
        Dim Item As ListViewItem
        Dim Item1 As System.Windows.Forms.ListViewItem

        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Resp = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                If Resp = MsgBoxResult.Cancel Then
                    Cont = False
                ElseIf Resp = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Cont = True
                ElseIf Resp = MsgBoxResult.Yes Then
                    Cont = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                        If GravarArtigo() Then
                            Aplicar.Enabled = False
                            Cont = True
                        End If
                    End If
                End If
            End If
            If Cont Then
                Reg = TotalReg - 1
                If Tag = "AbrirMaterial" Then
                    Item = Principal.ListView.Items(Reg)
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                    Artigo = Item.Text
                    LerArtigo()
                    Item = Nothing
                ElseIf Tag = "AbrirMaterialNormaMateriais" Then
                    Item1 = Principal.SelArtigos.LVParam.Items(Reg)
                    Item1.Selected = True
                    Item1.Focused = True
                    Item1.EnsureVisible()
                    Artigo = Item1.Tag
                    LerArtigo()
                    Item1 = Nothing
                End If
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Advances one record. The guard against TotalReg - 1 keeps Reg + 1 within the host list, and
    ''' the save prompt and lookup are the same as in MoveFirst_Click.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click

        Dim Resp As MsgBoxResult
        Dim Cont As Boolean = True
        Dim Item As ListViewItem
        Dim Item1 As System.Windows.Forms.ListViewItem

        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Resp = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                If Resp = MsgBoxResult.Cancel Then
                    Cont = False
                ElseIf Resp = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Cont = True
                ElseIf Resp = MsgBoxResult.Yes Then
                    Cont = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                        If GravarArtigo() Then
                            Aplicar.Enabled = False
                            Cont = True
                        End If
                    End If
                End If
            End If
            If Cont Then
                Reg += 1
                If Tag = "AbrirMaterial" Then
                    Item = Principal.ListView.Items(Reg)
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                    Artigo = Item.Text
                    LerArtigo()
                    Item = Nothing
                ElseIf Tag = "AbrirMaterialNormaMateriais" Then
                    Item1 = Principal.SelArtigos.LVParam.Items(Reg)
                    Item1.Selected = True
                    Item1.Focused = True
                    Item1.EnsureVisible()
                    Artigo = Item1.Tag
                    LerArtigo()
                    Item1 = Nothing
                End If
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Steps back one record. The guard against 0 keeps Reg - 1 from going negative, and the save
    ''' prompt and lookup are the same as in MoveFirst_Click.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click

        Dim Resp As MsgBoxResult
        Dim Cont As Boolean = True
        Dim Item As ListViewItem
        Dim Item1 As System.Windows.Forms.ListViewItem

        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Resp = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                If Resp = MsgBoxResult.Cancel Then
                    Cont = False
                ElseIf Resp = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Cont = True
                ElseIf Resp = MsgBoxResult.Yes Then
                    Cont = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                        If GravarArtigo() Then
                            Aplicar.Enabled = False
                            Cont = True
                        End If
                    End If
                End If
            End If
            If Cont Then
                Reg -= 1
                If Tag = "AbrirMaterial" Then
                    Item = Principal.ListView.Items(Reg)
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                    Artigo = Item.Text
                    LerArtigo()
                    Item = Nothing
                ElseIf Tag = "AbrirMaterialNormaMateriais" Then
                    Item1 = Principal.SelArtigos.LVParam.Items(Reg)
                    Item1.Selected = True
                    Item1.Focused = True
                    Item1.EnsureVisible()
                    Artigo = Item1.Tag
                    LerArtigo()
                    Item1 = Nothing
                End If
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Commits according to Tag. Every branch requires MAT001 access. In open modes the article is
    ''' saved only when Aplicar shows changes, and an unchanged record simply closes with OK. In
    ''' include modes IncluirArtigo must succeed before the form closes; on failure the button is
    ''' re-enabled and the form stays open for correction. The button is disabled and the wait
    ''' cursor shown during each save.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        ' Moving focus to OK makes the control being edited lose focus, so its Leave and
        ' Validating events run before anything is saved.
        OK.Focus()
        If Tag = "AbrirMaterial" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                If Aplicar.Enabled Then
                    OK.Enabled = False
                    Cursor = Cursors.WaitCursor
                    If GravarArtigo() Then
                        OK.Enabled = True
                        Cursor = Cursors.Default
                        ' Setting DialogResult on a form shown modally closes it and returns this
                        ' value to the caller.
                        DialogResult = Windows.Forms.DialogResult.OK
                    Else
                        OK.Enabled = True
                        Cursor = Cursors.Default
                    End If
                Else
                    OK.Enabled = True
                    Cursor = Cursors.Default
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        If Tag = "AbrirMaterialNormaMateriais" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                If Aplicar.Enabled Then
                    OK.Enabled = False
                    Cursor = Cursors.WaitCursor
                    If GravarArtigo() Then
                        OK.Enabled = True
                        Cursor = Cursors.Default
                        DialogResult = DialogResult.OK
                    Else
                        OK.Enabled = True
                        Cursor = Cursors.Default
                    End If
                Else
                    OK.Enabled = True
                    Cursor = Cursors.Default
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirMaterial" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                OK.Enabled = False
                Cursor = Cursors.WaitCursor
                If IncluirArtigo() Then
                    OK.Enabled = True
                    Cursor = Cursors.Default
                    DialogResult = DialogResult.OK
                End If
                OK.Enabled = True
                Cursor = Cursors.Default
            End If
        End If
        If Tag = "IncluirMaterialNormaMateriais" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                OK.Enabled = False
                Cursor = Cursors.WaitCursor
                If IncluirArtigo() Then
                    OK.Enabled = True
                    Cursor = Cursors.Default
                    DialogResult = DialogResult.OK
                End If
                OK.Enabled = True
                Cursor = Cursors.Default
            End If
        End If
        If Tag = "IncluirMaterialPedido" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                OK.Enabled = False
                Cursor = Cursors.WaitCursor
                If IncluirArtigo() Then
                    OK.Enabled = True
                    Cursor = Cursors.Default
                    DialogResult = DialogResult.OK
                End If
                OK.Enabled = True
                Cursor = Cursors.Default
            End If
        End If
        If Tag = "IncluirMaterialPedidoCmp" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                OK.Enabled = False
                Cursor = Cursors.WaitCursor
                If IncluirArtigo() Then
                    OK.Enabled = True
                    Cursor = Cursors.Default
                    DialogResult = DialogResult.OK
                End If
                OK.Enabled = True
                Cursor = Cursors.Default
            End If
        End If
        ' RepetirMaterial first creates the new article, then offers the RepetirMaterial dialog
        ' with the documents box pre-checked. Documents are copied only if that dialog returns OK
        ' with the box still checked. The form closes with OK whether or not documents were
        ' copied.
        If Tag = "RepetirMaterial" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT001", True) Then
                OK.Enabled = False
                Cursor = Cursors.WaitCursor
                If IncluirArtigo() Then
                    Dim Frm As New RepetirMaterial
                    Frm.CBDocumentos.Checked = True
                    If Frm.ShowDialog() = DialogResult.OK Then
                        Cursor = Cursors.WaitCursor
                        If Frm.CBDocumentos.Checked Then RepetirDocumentos()
                        Cursor = Cursors.Default
                    End If
                    ' A dialog shown with ShowDialog is not disposed when it closes, so it is
                    ' disposed here explicitly.
                    Frm.Dispose()
                    Frm = Nothing
                    OK.Enabled = True
                    Cursor = Cursors.Default
                    DialogResult = DialogResult.OK
                End If
                OK.Enabled = True
                Cursor = Cursors.Default
            End If
        End If

    End Sub

    ''' <summary>
    ''' Selecting the fourth tab gives the warehouse list focus, which LVArmazens_ItemCheck requires
    ''' before it acts on a toggle.
    ''' </summary>
    Private Sub TBArtigo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TBArtigo.SelectedIndexChanged

        If TBArtigo.SelectedIndex = 3 Then
            LVArmazens.Focus()
            LVArmazens.Select()
        End If

    End Sub

    ''' <summary>
    ''' Opens the picture file with the program the shell associates with it, but only when the path
    ''' is set and the file exists. Any failure from Process.Start is shown in the Erro dialog with
    ''' the exception message.
    ''' </summary>
    Private Sub VerMenuItem_Click(sender As Object, e As EventArgs) Handles VerMenuItem.Click

        If Not String.IsNullOrEmpty(Imagem.ImageLocation) AndAlso File.Exists(Imagem.ImageLocation) Then
            Try
                Process.Start(Imagem.ImageLocation)
            Catch ex As Exception
                Dim Frm = New Erro With {
                 .Produto = Principal.Produto}
                Frm.CodErro.Text = ex.Message
                Frm.ShowDialog()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Entry point for AbrirMaterial mode. It requires at least one selected item in
    ''' Principal.ListView; otherwise SelectedItems(0) throws. It records the item's position and
    ''' the list size that the navigation buttons rely on, then loads the article. For example,
    ''' selecting the third of ten items gives Reg = 2 and shows "3 / 10".
    ''' </summary>
    Public Sub AbrirArtigo()

        With Principal.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            Artigo = .SelectedItems(0).Text
            LerArtigo()
        End With

    End Sub

End Class
