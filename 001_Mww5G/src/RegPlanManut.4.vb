' Handles the editing and navigation events of the maintenance plan form. Ctrl+T on the
' description opens a per-language description dialog, edits to three text boxes mark the record
' dirty, and the add and delete buttons route to per-list routines for the five item lists.
' Aplicar.Enabled is the shared unsaved-changes flag: the four navigation handlers read it to
' decide whether to prompt before leaving a record, and OK_Click reads it to decide whether to
' save. Me.Tag selects the mode (AbrirPlanManut, IncluirPlanManut or RepetirPlanManut), which
' decides whether navigation reloads a plan and whether OK always saves. Reg is a zero-based
' position kept between 0 and TotalReg - 1 by the navigation guards.
Imports ObsaRen
Imports System.Data.OleDb
Imports GalteTra
Imports WindowsControl

Partial Public Class RegPlanManut
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Ctrl+T on the description opens the ParamIdioma dialog to edit the description in every
    ''' language. It acts only when the record is editable (Alterar set and RegBloqueado clear) and
    ''' the form is in one of the three plan modes, so any other Tag ignores the shortcut.
    ''' </summary>
    Private Sub DscPlanManut_KeyDown(sender As Object, e As KeyEventArgs) Handles DscPlanManut.KeyDown
        If Alterar And Not RegBloqueado Then
            ' e.Control is true whenever Ctrl is held, so Ctrl+Shift+T and Ctrl+Alt+T also match.
            If e.Control And e.KeyCode = Keys.T Then
                If Me.Tag = "AbrirPlanManut" Or Me.Tag = "IncluirPlanManut" Or Me.Tag = "RepetirPlanManut" Then
                    ' Only when adding a new plan is the typed text copied into the DscParam field
                    ' for the current Idioma before the dialog opens, so the dialog starts with
                    ' what the user has already typed. In the open and repeat modes DscParam is
                    ' passed as it already stands.
                    If Me.Tag = "IncluirPlanManut" Then
                        If Idioma = 0 Then
                            DscParam.DescricaoEN = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 1 Then
                            DscParam.DescricaoES = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 2 Then
                            DscParam.DescricaoPT = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 3 Then
                            DscParam.DescricaoRO = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 4 Then
                            DscParam.DescricaoFR = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 5 Then
                            DscParam.DescricaoBR = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 6 Then
                            DscParam.DescricaoRU = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 7 Then
                            DscParam.DescricaoVN = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 8 Then
                            DscParam.DescricaoIT = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 9 Then
                            DscParam.DescricaoCZ = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 10 Then
                            DscParam.DescricaoPL = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 11 Then
                            DscParam.DescricaoNO = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 12 Then
                            DscParam.DescricaoTH = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 13 Then
                            DscParam.DescricaoDE = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 14 Then
                            DscParam.DescricaoCN = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 15 Then
                            DscParam.DescricaoSA = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 16 Then
                            DscParam.DescricaoNL = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 17 Then
                            DscParam.DescricaoHU = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 18 Then
                            DscParam.DescricaoHR = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 19 Then
                            DscParam.DescricaoBA = DscPlanManut.Text.Trim()
                        ElseIf Idioma = 20 Then
                            DscParam.DescricaoSR = DscPlanManut.Text.Trim()
                        Else
                            DscParam.DescricaoPT = DscPlanManut.Text.Trim()
                        End If
                    End If
                    Dim RegValores As New ParamIdioma With {
                        .Tag = "PlanManut",
                        .DscParam = DscParam
                    }
                    ' DscParam and the text box are reassigned only inside this branch, so
                    ' cancelling the dialog leaves both as they were.
                    If RegValores.ShowDialog() = DialogResult.OK Then
                        DscParam = RegValores.DscParam
                        ' The box shows the current Idioma's field, falling back to DescricaoPT
                        ' when that field is empty; for example, with Idioma 4 and an empty
                        ' DescricaoFR the box shows DescricaoPT. Idioma 2 and any value outside 0
                        ' to 20 show DescricaoPT directly.
                        If Idioma = 0 Then
                            DscPlanManut.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                        ElseIf Idioma = 1 Then
                            DscPlanManut.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                        ElseIf Idioma = 2 Then
                            DscPlanManut.Text = DscParam.DescricaoPT
                        ElseIf Idioma = 3 Then
                            DscPlanManut.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                        ElseIf Idioma = 4 Then
                            DscPlanManut.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                        ElseIf Idioma = 5 Then
                            DscPlanManut.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                        ElseIf Idioma = 6 Then
                            DscPlanManut.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                        ElseIf Idioma = 7 Then
                            DscPlanManut.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                        ElseIf Idioma = 8 Then
                            DscPlanManut.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                        ElseIf Idioma = 9 Then
                            DscPlanManut.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                        ElseIf Idioma = 10 Then
                            DscPlanManut.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                        ElseIf Idioma = 11 Then
                            DscPlanManut.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                        ElseIf Idioma = 12 Then
                            DscPlanManut.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                        ElseIf Idioma = 13 Then
                            DscPlanManut.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                        ElseIf Idioma = 14 Then
                            DscPlanManut.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                        ElseIf Idioma = 15 Then
                            DscPlanManut.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                        ElseIf Idioma = 16 Then
                            DscPlanManut.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                        ElseIf Idioma = 17 Then
                            DscPlanManut.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                        ElseIf Idioma = 18 Then
                            DscPlanManut.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                        ElseIf Idioma = 19 Then
                            DscPlanManut.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                        ElseIf Idioma = 20 Then
                            DscPlanManut.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                        Else
                            DscPlanManut.Text = DscParam.DescricaoPT
                        End If
                        ' Enabled here because accepting the dialog can change other language
                        ' fields without changing the displayed text, and then TextChanged alone
                        ' would not mark the record dirty.
                        Aplicar.Enabled = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by the description, Tarefas and TDM boxes. Any change on an editable, unlocked record
    ''' enables Aplicar, which the navigation and OK handlers treat as pending edits. Text assigned
    ''' in code also raises this event, so it marks the record dirty under the same conditions.
    ''' </summary>
    Private Sub DscPlanManut_TextChanged(sender As Object, e As EventArgs) Handles DscPlanManut.TextChanged,
        Tarefas.TextChanged,
        TDM.TextChanged
        If Alterar And Not RegBloqueado Then
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes from the list on the active tab. Tab indexes 1 to 5 select the MaoObra, Artigo,
    ''' Outro, Ferramenta and Documento routines in that order, and tab 0 or any other index does
    ''' nothing.
    ''' </summary>
    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click
        ' The WIZ304 access check runs before any routine is chosen, so a refused user never
        ' reaches the delete code.
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
            If TB1.SelectedIndex = 1 Then
                ExcluirRegMaoObra()
            ElseIf TB1.SelectedIndex = 2 Then
                ExcluirRegArtigo()
            ElseIf TB1.SelectedIndex = 3 Then
                ExcluirRegOutro()
            ElseIf TB1.SelectedIndex = 4 Then
                ExcluirRegFerramenta()
            ElseIf TB1.SelectedIndex = 5 Then
                ExcluirRegDocumento()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The per-list delete buttons call the same routines as Excluir_Click but skip the tab test,
    ''' so they work whichever tab is showing. Each one still requires WIZ304 access.
    ''' </summary>
    Private Sub ExcluirArtigo_Click(sender As Object, e As EventArgs) Handles ExcluirArtigo.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then ExcluirRegArtigo()
    End Sub

    Private Sub ExcluirDocumento_Click(sender As Object, e As EventArgs) Handles ExcluirDocumento.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then ExcluirRegDocumento()
    End Sub

    Private Sub ExcluirFerramenta_Click(sender As Object, e As EventArgs) Handles ExcluirFerramenta.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then ExcluirRegFerramenta()
    End Sub

    Private Sub ExcluirMaoObra_Click(sender As Object, e As EventArgs) Handles ExcluirMaoObra.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then ExcluirRegMaoObra()
    End Sub

    Private Sub ExcluirOutros_Click(sender As Object, e As EventArgs) Handles ExcluirOutros.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then ExcluirRegOutro()
    End Sub

    ''' <summary>
    ''' Uses the same tab mapping as Excluir_Click, indexes 1 to 5, but for adding; other indexes do
    ''' nothing.
    ''' </summary>
    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
            If TB1.SelectedIndex = 1 Then
                IncluirRegMaoObra()
            ElseIf TB1.SelectedIndex = 2 Then
                IncluirRegArtigo()
            ElseIf TB1.SelectedIndex = 3 Then
                IncluirRegOutro()
            ElseIf TB1.SelectedIndex = 4 Then
                IncluirRegFerramenta()
            ElseIf TB1.SelectedIndex = 5 Then
                IncluirRegDocumento()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Like the per-list delete buttons, these call the add routines directly without testing the
    ''' active tab.
    ''' </summary>
    Private Sub IncluirArtigo_Click(sender As Object, e As EventArgs) Handles IncluirArtigo.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then IncluirRegArtigo()
    End Sub

    Private Sub IncluirDocumento_Click(sender As Object, e As EventArgs) Handles IncluirDocumento.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then IncluirRegDocumento()
    End Sub

    Private Sub IncluirFerramenta_Click(sender As Object, e As EventArgs) Handles IncluirFerramenta.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then IncluirRegFerramenta()
    End Sub

    Private Sub IncluirMaoObra_Click(sender As Object, e As EventArgs) Handles IncluirMaoObra.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then IncluirRegMaoObra()
    End Sub

    Private Sub IncluirOutros_Click(sender As Object, e As EventArgs) Handles IncluirOutros.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then IncluirRegOutro()
    End Sub

    ''' <summary>
    ''' Column clicks set up the shared CSArtigos comparer. Data is cleared, columns 2 and 4 compare
    ''' as numbers, and the other columns compare as text.
    ''' </summary>
    Private Sub LVArtigos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVArtigos.ColumnClick
        CSArtigos.Data = False
        CSArtigos.Numeric = e.Column = 2 Or e.Column = 4
        ' Clicking the column already sorted flips the order, while a new column starts ascending.
        ' For example, clicking column 2 twice sorts it numerically ascending, then descending.
        If e.Column = CSArtigos.SortColumn Then
            CSArtigos.Order = If(CSArtigos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSArtigos.SortColumn = e.Column
            CSArtigos.Order = SortOrder.Ascending
        End If
        ' Assigning the comparer and calling Sort applies the new column and order at once.
        LVArtigos.ListViewItemSorter = CSArtigos
        LVArtigos.Sort()
    End Sub

    ''' <summary>
    ''' Opens the selected article only when at least one row is selected; a double-click with
    ''' nothing selected is ignored.
    ''' </summary>
    Private Sub LVArtigos_DoubleClick(sender As Object, e As EventArgs) Handles LVArtigos.DoubleClick
        If LVArtigos.SelectedItems.Count <> 0 Then AbrirRegArtigo()
    End Sub

    ''' <summary>
    ''' Unlike the other lists, this handler leaves CSDocumentos.Data and Numeric unchanged, so
    ''' documents sort with whatever settings the comparer already holds. Only the column and the
    ''' toggle are set here.
    ''' </summary>
    Private Sub LVDocumentos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVDocumentos.ColumnClick
        If e.Column = CSDocumentos.SortColumn Then
            CSDocumentos.Order = If(CSDocumentos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSDocumentos.SortColumn = e.Column
            CSDocumentos.Order = SortOrder.Ascending
        End If
        LVDocumentos.ListViewItemSorter = CSDocumentos
        LVDocumentos.Sort()
    End Sub

    Private Sub LVDocumentos_DoubleClick(sender As Object, e As EventArgs) Handles LVDocumentos.DoubleClick
        If LVDocumentos.SelectedItems.Count <> 0 Then AbrirRegDocumento()
    End Sub

    ''' <summary>
    ''' For tools only column 1 sorts numerically; the toggle rule is the same as for articles.
    ''' </summary>
    Private Sub LVFerramentas_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVFerramentas.ColumnClick
        CSFerramentas.Data = False
        CSFerramentas.Numeric = e.Column = 1
        If e.Column = CSFerramentas.SortColumn Then
            CSFerramentas.Order = If(CSFerramentas.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSFerramentas.SortColumn = e.Column
            CSFerramentas.Order = SortOrder.Ascending
        End If
        LVFerramentas.ListViewItemSorter = CSFerramentas
        LVFerramentas.Sort()
    End Sub

    Private Sub LVFerramentas_DoubleClick(sender As Object, e As EventArgs) Handles LVFerramentas.DoubleClick
        If LVFerramentas.SelectedItems.Count <> 0 Then AbrirRegFerramenta()
    End Sub

    ''' <summary>
    ''' For the MaoObra list columns 1 and 2 sort numerically, and the other columns sort as text.
    ''' </summary>
    Private Sub LVMaoObra_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVMaoObra.ColumnClick
        CSMaoObra.Data = False
        CSMaoObra.Numeric = e.Column = 1 Or e.Column = 2
        If e.Column = CSMaoObra.SortColumn Then
            CSMaoObra.Order = If(CSMaoObra.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSMaoObra.SortColumn = e.Column
            CSMaoObra.Order = SortOrder.Ascending
        End If
        LVMaoObra.ListViewItemSorter = CSMaoObra
        LVMaoObra.Sort()
    End Sub

    Private Sub LVMaoObra_DoubleClick(sender As Object, e As EventArgs) Handles LVMaoObra.DoubleClick
        If LVMaoObra.SelectedItems.Count <> 0 Then AbrirRegMaoObra()
    End Sub

    ''' <summary>
    ''' For the Outros list only column 3 sorts numerically.
    ''' </summary>
    Private Sub LVOutros_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVOutros.ColumnClick
        CSOutros.Data = False
        CSOutros.Numeric = e.Column = 3
        If e.Column = CSOutros.SortColumn Then
            CSOutros.Order = If(CSOutros.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSOutros.SortColumn = e.Column
            CSOutros.Order = SortOrder.Ascending
        End If
        LVOutros.ListViewItemSorter = CSOutros
        LVOutros.Sort()
    End Sub

    Private Sub LVOutros_DoubleClick(sender As Object, e As EventArgs) Handles LVOutros.DoubleClick
        If LVOutros.SelectedItems.Count <> 0 Then AbrirRegOutro()
    End Sub

    ''' <summary>
    ''' Jumps to the first record. Reg is zero-based, so when it is already 0 the handler only beeps
    ''' and nothing is prompted or saved.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        Dim RegOK As Boolean = True
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                ' The button flags add up: vbOKCancel (1) plus vbAbortRetryIgnore (2) gives 3, the
                ' Yes/No/Cancel button set, plus the question icon. That is why the answers tested
                ' below are Cancel, No and Yes.
                Dim Resp As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020"))
                ' Cancel stays on the current record. No discards the pending edits by clearing
                ' Aplicar and then moves. Yes moves only if the user has WIZ304 access and
                ' GravarPlanManut returns True, so a refused or failed save keeps the user on the
                ' record with the edits.
                If Resp = MsgBoxResult.Cancel Then
                    RegOK = False
                ElseIf Resp = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    RegOK = True
                ElseIf Resp = MsgBoxResult.Yes Then
                    RegOK = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                        If GravarPlanManut() Then
                            Aplicar.Enabled = False
                            RegOK = True
                        End If
                    End If
                End If
            End If
            If RegOK Then
                Reg = 0
                ' In the open mode Reg indexes the items of Principal.SelBiblioPlanManut.LVParam.
                ' That row is selected and scrolled into view, its Tag is parsed as the plan code
                ' CodPlan, and LerPlanManut loads the plan. In the other modes only Reg and the
                ' counter text change.
                If Me.Tag = "AbrirPlanManut" Then
                    With Principal.SelBiblioPlanManut.LVParam
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodPlan = CInt(.Items(Reg).Tag)
                        LerPlanManut()
                    End With
                End If
                ' The counter is one-based: Reg 0 with TotalReg 12 shows "1 / 12".
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Jumps to the last record, index TotalReg - 1. With 12 records, Reg 11 only beeps.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim RegOK As Boolean = True
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                ' The prompt and save rules match MoveFirst_Click: Cancel stays, No discards and
                ' moves, Yes saves and moves only on success.
                Dim Resp As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020"))
                If Resp = MsgBoxResult.Cancel Then
                    RegOK = False
                ElseIf Resp = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    RegOK = True
                ElseIf Resp = MsgBoxResult.Yes Then
                    RegOK = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                        If GravarPlanManut() Then
                            Aplicar.Enabled = False
                            RegOK = True
                        End If
                    End If
                End If
            End If
            If RegOK Then
                ' The last position is TotalReg - 1, so with 12 records Reg becomes 11 and the
                ' counter shows "12 / 12".
                Reg = TotalReg - 1
                If Me.Tag = "AbrirPlanManut" Then
                    With Principal.SelBiblioPlanManut.LVParam
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodPlan = CInt(.Items(Reg).Tag)
                        LerPlanManut()
                    End With
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Moves forward one record. The guard stops at TotalReg - 1, so Reg never goes past the last
    ''' LVParam item.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        Dim RegOK As Boolean = True
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Dim Resp As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020"))
                If Resp = MsgBoxResult.Cancel Then
                    RegOK = False
                ElseIf Resp = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    RegOK = True
                ElseIf Resp = MsgBoxResult.Yes Then
                    RegOK = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                        If GravarPlanManut() Then
                            Aplicar.Enabled = False
                            RegOK = True
                        End If
                    End If
                End If
            End If
            If RegOK Then
                ' For example, Reg 10 of 12 becomes 11 and shows "12 / 12", and the next click
                ' only beeps.
                Reg += 1
                If Me.Tag = "AbrirPlanManut" Then
                    With Principal.SelBiblioPlanManut.LVParam
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodPlan = CInt(.Items(Reg).Tag)
                        LerPlanManut()
                    End With
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Moves back one record. The guard stops at 0, so Reg never becomes negative.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        Dim RegOK As Boolean = True
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Dim Resp As MsgBoxResult = MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion, Funções.LoadString("F0020"))
                If Resp = MsgBoxResult.Cancel Then
                    RegOK = False
                ElseIf Resp = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    RegOK = True
                ElseIf Resp = MsgBoxResult.Yes Then
                    RegOK = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                        If GravarPlanManut() Then
                            Aplicar.Enabled = False
                            RegOK = True
                        End If
                    End If
                End If
            End If
            If RegOK Then
                ' For example, Reg 1 becomes 0 and shows "1 / N", and the next click only beeps.
                Reg -= 1
                If Me.Tag = "AbrirPlanManut" Then
                    With Principal.SelBiblioPlanManut.LVParam
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodPlan = CInt(.Items(Reg).Tag)
                        LerPlanManut()
                    End With
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' OK first serves the lists: if a list has focus and a selected row, that row is opened and
    ''' the form stays open. Otherwise the click saves or closes, depending on Me.Tag.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        If (LVMaoObra.Focused And LVMaoObra.SelectedItems.Count <> 0) Then
            AbrirRegMaoObra()
        ElseIf (LVArtigos.Focused And LVArtigos.SelectedItems.Count <> 0) Then
            AbrirRegArtigo()
        ElseIf (LVOutros.Focused And LVOutros.SelectedItems.Count <> 0) Then
            AbrirRegOutro()
        ElseIf (LVFerramentas.Focused And LVFerramentas.SelectedItems.Count <> 0) Then
            AbrirRegFerramenta()
        ElseIf (LVDocumentos.Focused And LVDocumentos.SelectedItems.Count <> 0) Then
            AbrirRegDocumento()
        Else
            ' Focus moves to OK before saving, so the control being edited loses focus before the
            ' plan is written.
            OK.Focus()
            If Me.Tag = "AbrirPlanManut" Then
                If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                    ' In the open mode a clean record closes with OK without calling
                    ' GravarPlanManut; only a dirty record is saved first.
                    If Aplicar.Enabled Then
                        OK.Enabled = False
                        Cursor = Cursors.WaitCursor
                        ' Setting DialogResult closes the modal form. If GravarPlanManut returns
                        ' False the form stays open and the user can correct the data and retry.
                        If GravarPlanManut() Then
                            Cursor = Cursors.Default
                            OK.Enabled = True
                            DialogResult = DialogResult.OK
                        End If
                    Else
                        Cursor = Cursors.Default
                        OK.Enabled = True
                        DialogResult = DialogResult.OK
                    End If
                End If
            End If
            ' Adding and repeating always save, whether or not Aplicar is enabled, because the
            ' plan is written as a new record.
            If Me.Tag = "IncluirPlanManut" Then
                If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                    OK.Enabled = False
                    Cursor = Cursors.WaitCursor
                    If GravarPlanManut() Then
                        Cursor = Cursors.Default
                        OK.Enabled = True
                        DialogResult = DialogResult.OK
                    End If
                End If
            End If
            If Me.Tag = "RepetirPlanManut" Then
                If Funções.VerificarAcesso(Principal.Utilizador, "WIZ304", True) Then
                    OK.Enabled = False
                    Cursor = Cursors.WaitCursor
                    If GravarPlanManut() Then
                        Cursor = Cursors.Default
                        OK.Enabled = True
                        DialogResult = DialogResult.OK
                    End If
                End If
            End If
            ' Reached on every path through this branch, including a failed save or a refused
            ' access check, so the wait cursor and the disabled OK button are always restored
            ' before the handler returns.
            Cursor = Cursors.Default
            OK.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' When Tarefas holds only the single character ChrW(31), entering the box clears it so the
    ''' user starts typing in an empty field. This change also raises TextChanged, which enables
    ''' Aplicar when the record is editable.
    ''' </summary>
    Private Sub Tarefas_GotFocus(sender As Object, e As EventArgs) Handles Tarefas.GotFocus
        If Tarefas.Text = ChrW(31) Then Tarefas.Text = ""
    End Sub

End Class
