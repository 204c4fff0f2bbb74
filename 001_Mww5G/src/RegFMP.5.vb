' Event handlers for the RegFMP form. Most edit handlers enable the Aplicar button only while the
' Alterar flag is set. CodObjecto and CodTipoTrabalho keep a typed prefix in their Tag, which the
' LostFocus handlers settle before calling CarregarObjecto or CarregarTipoTrabalho. Every include
' and delete action first passes Funções.VerificarAcesso with code "PAR002", and the menu versions
' choose a routine from the selected tab of TB1. Each list view keeps its own CS sorter, which
' column clicks update. Ticking rows in LVPreparacoes is limited by cursor position and by a
' TarefasFicha lookup.
Imports System.ComponentModel
Imports ObsaRen

Partial Public Class RegFMP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Serves both context menus and re-shows the menu being opened at the current mouse position.
    ''' </summary>
    Private Sub CMListagem_Opening(sender As Object, e As CancelEventArgs) _
        Handles CMListagem.Opening, CMPreparacoes.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' NoRato is one Static shared by both menus and by both calls. The outer call sets it
        ' before Show, so the Opening event that Show raises finds it True and returns at once. It
        ' is cleared after Show returns, so the next right-click repositions the menu again.
        If NoRato Then Exit Sub
        NoRato = True
        DirectCast(sender, ContextMenuStrip).Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodFMP_GotFocus(sender As Object, _
                                    e As EventArgs) _
        Handles CodFMP.GotFocus,
            DscFMP.GotFocus,
            ProximaFMP.GotFocus,
            Registos.GotFocus,
            Calendário.GotFocus,
            TDM.GotFocus
        ' Selecting all text on focus makes the next keystroke replace the whole value. The cast
        ' assumes every control wired here is a TextBox.
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodFMP_TextChanged(sender As Object, e As EventArgs) Handles CodFMP.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            ' ProximaFMP mirrors the code while the periodicity group is enabled and NextFMP is
            ' empty or still equals the code held in CodFMP.Tag. For example, with NextFMP "" each
            ' keystroke in CodFMP is copied to ProximaFMP. Once NextFMP holds some other code,
            ' ProximaFMP is left alone.
            If GBPeriodicidade.Enabled AndAlso (NextFMP = CodFMP.Tag _
                        Or NextFMP = "") Then
                ProximaFMP.Text = CodFMP.Text
            End If
        End If
    End Sub

    Private Sub CodObjecto_GotFocus(sender As Object, _
                                    e As EventArgs) _
        Handles CodTipoTrabalho.GotFocus, CodObjecto.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodObjecto_KeyDown(sender As Object, _
                                   e As KeyEventArgs) _
        Handles CodObjecto.KeyDown
        ' F4 opens the selection routine in place of typing a code.
        If e.KeyCode = Keys.F4 Then SeleccionarObjecto()
    End Sub

    Private Sub CodObjecto_LostFocus(sender As Object, _
                                     e As EventArgs) _
        Handles CodObjecto.LostFocus
        ' Tag holds the prefix the user typed. Empty text clears it. A Tag that the text still
        ' starts with is kept. Otherwise the Tag becomes the full text. For example, Tag "AB" with
        ' text "ABC" stays "AB", and text "XY" replaces it with "XY". The Tag is settled before
        ' CarregarObjecto runs.
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        Else
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = CodObjecto.Text
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
        End If
        CarregarObjecto()
    End Sub

    Private Sub CodObjecto_TextChanged(sender As Object, _
                                       e As EventArgs) _
        Handles CodTipoTrabalho.TextChanged, CodObjecto.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            Dim b As TextBox = sender
            ' When the edited text no longer starts with the stored prefix, the prefix is dropped.
            ' LostFocus then adopts the whole text as the new Tag. An empty Tag is never cleared
            ' here, because every string starts with "".
            If Not b.Tag Is Nothing AndAlso Not b.Text.StartsWith(b.Tag) Then b.Tag = ""
        End If
    End Sub

    Private Sub CodTipoTrabalho_KeyDown(sender As Object, _
                                        e As KeyEventArgs) _
        Handles CodTipoTrabalho.KeyDown
        ' F4 opens the work-type selection, as it does for CodObjecto.
        If e.KeyCode = Keys.F4 Then SeleccionarTipoTrabalho()
    End Sub

    Private Sub CodTipoTrabalho_LostFocus(sender As Object, _
                                          e As EventArgs) _
        Handles CodTipoTrabalho.LostFocus
        ' Same prefix rule as CodObjecto_LostFocus, applied to the work-type code before
        ' CarregarTipoTrabalho runs.
        If CodTipoTrabalho.Text = "" Then
            CodTipoTrabalho.Tag = ""
        Else
            If CodTipoTrabalho.Tag <> "" Then
                If Not CodTipoTrabalho.Text.StartsWith(CodTipoTrabalho.Tag) Then _
                    CodTipoTrabalho.Tag = CodTipoTrabalho.Text
            Else
                CodTipoTrabalho.Tag = CodTipoTrabalho.Text
            End If
        End If
        CarregarTipoTrabalho()
    End Sub

    Private Sub CustoArtigos_Paint(sender As Object, e As PaintEventArgs) _
        Handles CustoTotalArtigos.Paint,
            CustoArtigos.Paint,
            CustoTotalOutros.Paint,
            CustoOutros.Paint,
            CustoTotalMaoObra.Paint,
            CustoMaoObra.Paint,
            DataAlarme2.Paint,
            VlrAlarme2.Paint,
            DataAlarme1.Paint,
            VlrAlarme1.Paint
        ' DrawRectangle covers width+1 by height+1 pixels, so subtracting 1 keeps the border
        ' inside the control. For a 100x20 control the frame runs from pixel 0 to 99 across and 0
        ' to 19 down.
        Dim FormBorder As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, FormBorder)
    End Sub

    Private Sub CustoArtigos_TextChanged(sender As Object, e As EventArgs) _
        Handles CustoArtigos.TextChanged, CustoOutros.TextChanged, CustoMaoObra.TextChanged
        ' The total is rebuilt from zero on each change, and empty or non-numeric fields add
        ' nothing. For example, labour "10", articles "" and others "5.5" give 15.5.
        CustoTotal = 0
        If IsNumeric(CustoMaoObra.Text) Then CustoTotal += CustoMaoObra.Text
        If IsNumeric(CustoArtigos.Text) Then CustoTotal += CustoArtigos.Text
        If IsNumeric(CustoOutros.Text) Then CustoTotal += CustoOutros.Text
        ' All three total fields show the same grand total.
        CustoTotalMaoObra.Text = CustoTotal.ToDecimal
        CustoTotalArtigos.Text = CustoTotal.ToDecimal
        CustoTotalOutros.Text = CustoTotal.ToDecimal
    End Sub

    Private Sub DscFMP_KeyDown(sender As Object, _
                               e As KeyEventArgs) _
        Handles DscFMP.KeyDown
        ' Ctrl+T opens the multilingual description editor. The comparison binds before And, so
        ' this reads as Control And (KeyCode = T).
        If e.Control And e.KeyCode = Keys.T Then
            ' While including a new record, the text typed so far is stored in the current
            ' language's slot so the dialog opens with it. Unmatched Idioma values store it as PT.
            If Me.Tag = "IncluirFMP" Then
                If Idioma = IdiomasExtraPT.TXTEN Then
                    DscFicha.DescricaoEN = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTES Then
                    DscFicha.DescricaoES = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                    DscFicha.DescricaoPT = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                    DscFicha.DescricaoRO = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                    DscFicha.DescricaoFR = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                    DscFicha.DescricaoBR = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                    DscFicha.DescricaoRU = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                    DscFicha.DescricaoVN = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                    DscFicha.DescricaoIT = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                    DscFicha.DescricaoCZ = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                    DscFicha.DescricaoPL = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                    DscFicha.DescricaoNO = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                    DscFicha.DescricaoTH = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                    DscFicha.DescricaoDE = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                    DscFicha.DescricaoCN = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                    DscFicha.DescricaoSA = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                    DscFicha.DescricaoNL = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                    DscFicha.DescricaoHU = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                    DscFicha.DescricaoHR = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                    DscFicha.DescricaoBA = DscFMP.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                    DscFicha.DescricaoSR = DscFMP.Text.Trim
                Else
                    DscFicha.DescricaoPT = DscFMP.Text.Trim
                End If
            End If
            ' The dialog receives the current DscFicha. Only an OK result copies its DscParam
            ' back, so Cancel keeps the earlier descriptions.
            Dim TDI As New ParamIdioma With {.Tag = "FMP", .DscParam = DscFicha}
            If TDI.ShowDialog = DialogResult.OK Then
                DscFicha = TDI.DscParam
                ' The current language's text is shown, falling back to PT when that slot is
                ' empty. TXTPT and values outside 0 to 20 show PT directly.
                If Idioma = IdiomasExtraPT.TXTEN Then
                    DscFMP.Text = If(DscFicha.DescricaoEN <> "", DscFicha.DescricaoEN, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTES Then
                    DscFMP.Text = If(DscFicha.DescricaoES <> "", DscFicha.DescricaoES, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                    DscFMP.Text = DscFicha.DescricaoPT
                ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                    DscFMP.Text = If(DscFicha.DescricaoRO <> "", DscFicha.DescricaoRO, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                    DscFMP.Text = If(DscFicha.DescricaoFR <> "", DscFicha.DescricaoFR, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                    DscFMP.Text = If(DscFicha.DescricaoBR <> "", DscFicha.DescricaoBR, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                    DscFMP.Text = If(DscFicha.DescricaoRU <> "", DscFicha.DescricaoRU, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                    DscFMP.Text = If(DscFicha.DescricaoVN <> "", DscFicha.DescricaoVN, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                    DscFMP.Text = If(DscFicha.DescricaoIT <> "", DscFicha.DescricaoIT, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                    DscFMP.Text = If(DscFicha.DescricaoCZ <> "", DscFicha.DescricaoCZ, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                    DscFMP.Text = If(DscFicha.DescricaoPL <> "", DscFicha.DescricaoPL, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                    DscFMP.Text = If(DscFicha.DescricaoNO <> "", DscFicha.DescricaoNO, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                    DscFMP.Text = If(DscFicha.DescricaoTH <> "", DscFicha.DescricaoTH, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                    DscFMP.Text = If(DscFicha.DescricaoDE <> "", DscFicha.DescricaoDE, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                    DscFMP.Text = If(DscFicha.DescricaoCN <> "", DscFicha.DescricaoCN, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                    DscFMP.Text = If(DscFicha.DescricaoSA <> "", DscFicha.DescricaoSA, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                    DscFMP.Text = If(DscFicha.DescricaoNL <> "", DscFicha.DescricaoNL, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                    DscFMP.Text = If(DscFicha.DescricaoHU <> "", DscFicha.DescricaoHU, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                    DscFMP.Text = If(DscFicha.DescricaoHR <> "", DscFicha.DescricaoHR, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                    DscFMP.Text = If(DscFicha.DescricaoBA <> "", DscFicha.DescricaoBA, DscFicha.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                    DscFMP.Text = If(DscFicha.DescricaoSR <> "", DscFicha.DescricaoSR, DscFicha.DescricaoPT)
                Else
                    DscFMP.Text = DscFicha.DescricaoPT
                End If
                ' Aplicar is enabled here without checking Alterar, unlike the TextChanged
                ' handlers.
                Aplicar.Enabled = True
            End If
        End If
    End Sub

    Private Sub DscFMP_TextChanged(sender As Object, e As EventArgs) _
        Handles DscFMP.TextChanged, ProximaFMP.TextChanged, Registos.TextChanged, TDM.TextChanged
        ' Shared by several fields: any edit while Alterar is set marks the form as changed.
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub ExcluirArtigo_Click(sender As Object, e As EventArgs) Handles ExcluirArtigo.Click
        ' Each include and delete button runs its routine only when VerificarAcesso returns True
        ' for code "PAR002". The same gate guards every one of these handlers.
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then ExcluirRegArtigo()
    End Sub

    Private Sub ExcluirDocumento_Click(sender As Object, e As EventArgs) Handles ExcluirDocumento.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then ExcluirRegDocumento()
    End Sub

    Private Sub ExcluirFerramenta_Click(sender As Object, e As EventArgs) Handles ExcluirFerramenta.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then ExcluirRegFerramenta()
    End Sub

    Private Sub ExcluirMaoObra_Click(sender As Object, e As EventArgs) Handles ExcluirMaoObra.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then ExcluirRegMaoObra()
    End Sub

    Private Sub ExcluirMenuItem_Click(sender As Object, e As EventArgs) Handles ExcluirMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            ' The menu action depends on the selected tab: 2 MaoObra, 3 Artigo, 4 Outro, 5
            ' PontoLeitura, 6 Ferramenta, 7 Documento. Tabs 0 and 1, and any other index, do
            ' nothing. Preparations have their own menu items.
            If TB1.SelectedIndex = 2 Then
                ExcluirRegMaoObra()
            ElseIf TB1.SelectedIndex = 3 Then
                ExcluirRegArtigo()
            ElseIf TB1.SelectedIndex = 4 Then
                ExcluirRegOutro()
            ElseIf TB1.SelectedIndex = 5 Then
                ExcluirRegPontoLeitura()
            ElseIf TB1.SelectedIndex = 6 Then
                ExcluirRegFerramenta()
            ElseIf TB1.SelectedIndex = 7 Then
                ExcluirRegDocumento()
            End If
        End If
    End Sub

    Private Sub ExcluirOutros_Click(sender As Object, e As EventArgs) Handles ExcluirOutros.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then ExcluirRegOutro()
    End Sub

    Private Sub ExcluirPontoLeitura_Click(sender As Object, e As EventArgs) Handles ExcluirPontoLeitura.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then ExcluirRegPontoLeitura()
    End Sub

    Private Sub ExcluirPreparacao_Click(sender As Object, e As EventArgs) Handles ExcluirPreparacao.Click, ExcluirPrepMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then ExcluirRegPrep()
    End Sub

    Private Sub IncluirArtigo_Click(sender As Object, e As EventArgs) Handles IncluirArtigo.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then IncluirRegArtigo()
    End Sub

    Private Sub IncluirDocumento_Click(sender As Object, e As EventArgs) Handles IncluirDocumento.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then IncluirRegDocumento()
    End Sub

    Private Sub IncluirFerramenta_Click(sender As Object, e As EventArgs) Handles IncluirFerramenta.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then IncluirRegFerramenta()
    End Sub

    Private Sub IncluirMaoObra_Click(sender As Object, e As EventArgs) Handles IncluirMaoObra.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then IncluirRegMaoObra()
    End Sub

    Private Sub IncluirMenuItem_Click(sender As Object, e As EventArgs) Handles IncluirMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            ' The tab-to-routine mapping mirrors ExcluirMenuItem_Click and must be changed with
            ' it.
            If TB1.SelectedIndex = 2 Then
                IncluirRegMaoObra()
            ElseIf TB1.SelectedIndex = 3 Then
                IncluirRegArtigo()
            ElseIf TB1.SelectedIndex = 4 Then
                IncluirRegOutro()
            ElseIf TB1.SelectedIndex = 5 Then
                IncluirRegPontoLeitura()
            ElseIf TB1.SelectedIndex = 6 Then
                IncluirRegFerramenta()
            ElseIf TB1.SelectedIndex = 7 Then
                IncluirRegDocumento()
            End If
        End If
    End Sub

    Private Sub IncluirOutros_Click(sender As Object, e As EventArgs) Handles IncluirOutros.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then IncluirRegOutro()
    End Sub

    Private Sub IncluirPontoLeitura_Click(sender As Object, e As EventArgs) Handles IncluirPontoLeitura.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then IncluirRegPontoLeitura()
    End Sub

    Private Sub IncluirPreparacao_Click(sender As Object, e As EventArgs) Handles IncluirPreparacao.Click
        ' The menu position is the form's screen location plus the button's location plus fixed
        ' pixel offsets. Moving the button or its containers means retuning these constants.
        Dim PosX As Integer = Location.X + Me.IncluirPreparacao.Location.X + 30
        Dim PosY As Integer = Location.Y + Me.IncluirPreparacao.Location.Y + 143
        ' No access check here: the check runs when the user picks a menu entry.
        CMIncluirPrep.Show(PosX, PosY)
    End Sub

    Private Sub IncluirPrepBiblio_Click(sender As Object, e As EventArgs) Handles IncluirPrepBiblio.Click, IncluirPrepBiblioMenuItem.Click
        ' Wired to both the button and the context menu item, so both paths share the same access
        ' check.
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then IncluirRegPrepBiblio()
    End Sub

    Private Sub IncluirPrepTarefa_Click(sender As Object, e As EventArgs) Handles IncluirPrepTarefa.Click, IncluirPrepTarefaMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then IncluirRegPrep()
    End Sub

    Private Sub LVArtigos_ColumnClick(sender As Object, _
                                      e As ColumnClickEventArgs) _
        Handles LVArtigos.ColumnClick
        ' Column clicks on the same column toggle between ascending and descending. A new column
        ' starts ascending. Columns 3 and 5 compare as numbers and the rest as text, so clicking
        ' column 3 twice gives ascending then descending numeric order.
        CSArtigos.Data = False
        CSArtigos.Numeric = (e.Column = 3) Or (e.Column = 5)
        If e.Column = CSArtigos.SortColumn Then
            CSArtigos.Order = If(CSArtigos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSArtigos.SortColumn = e.Column
            CSArtigos.Order = SortOrder.Ascending
        End If
        ' The sorter is re-assigned before Sort so the list uses the updated column and order.
        LVArtigos.ListViewItemSorter = CSArtigos
        LVArtigos.Sort()
    End Sub

    Private Sub LVArtigos_DoubleClick(sender As Object, e As EventArgs) Handles LVArtigos.DoubleClick
        ' Double-click opens the selected article and is ignored when no row is selected.
        If LVArtigos.SelectedItems.Count <> 0 Then AbrirRegArtigo()
    End Sub

    Private Sub LVDocumentos_ColumnClick(sender As Object, _
                                         e As ColumnClickEventArgs) _
        Handles LVDocumentos.ColumnClick
        ' Unlike the other lists, Data and Numeric are left unchanged here, so every column sorts
        ' in whatever mode CSDocumentos already holds.
        If e.Column = CSDocumentos.SortColumn Then
            CSDocumentos.Order =
                If(CSDocumentos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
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

    Private Sub LVFerramentas_ColumnClick(sender As Object, _
                                          e As ColumnClickEventArgs) _
        Handles LVFerramentas.ColumnClick
        CSFerramentas.Data = False
        ' Only column 2 compares numerically.
        CSFerramentas.Numeric = (e.Column = 2)
        If e.Column = CSFerramentas.SortColumn Then
            CSFerramentas.Order =
                If(CSFerramentas.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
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

    Private Sub LVMaoObra_ColumnClick(sender As Object, _
                                      e As ColumnClickEventArgs) _
        Handles LVMaoObra.ColumnClick
        CSMaoObra.Data = False
        ' Columns 2 and 3 compare numerically.
        CSMaoObra.Numeric = (e.Column = 2) Or (e.Column = 3)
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

    Private Sub LVOutros_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVOutros.ColumnClick
        CSOutros.Data = False
        ' Only column 4 compares numerically.
        CSOutros.Numeric = (e.Column = 4)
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

    Private Sub LVPontosLeitura_ColumnClick(sender As Object, _
                                            e As ColumnClickEventArgs) _
        Handles LVPontosLeitura.ColumnClick
        CSPontosLeitura.Data = False
        ' Columns 2 and 3 compare numerically.
        CSPontosLeitura.Numeric = (e.Column = 2) Or (e.Column = 3)
        If e.Column = CSPontosLeitura.SortColumn Then
            CSPontosLeitura.Order =
                If(CSPontosLeitura.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSPontosLeitura.SortColumn = e.Column
            CSPontosLeitura.Order = SortOrder.Ascending
        End If
        LVPontosLeitura.ListViewItemSorter = CSPontosLeitura
        LVPontosLeitura.Sort()
    End Sub

    Private Sub LVPontosLeitura_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles LVPontosLeitura.SelectedIndexChanged
        ' SelectedIndexChanged also fires when a row is deselected, so switching rows recalculates
        ' twice, once with no selection.
        CalcularPrevLeituras()
    End Sub

    Private Sub LVPreparacoes_ColumnClick(sender As Object, _
                                          e As ColumnClickEventArgs) _
        Handles LVPreparacoes.ColumnClick
        CSPreparacoes.Data = False
        ' Every column sorts as text.
        CSPreparacoes.Numeric = False
        If e.Column = CSPreparacoes.SortColumn Then
            CSPreparacoes.Order = If(CSPreparacoes.Order = SortOrder.Ascending, SortOrder.Descending,
                                     SortOrder.Ascending)
        Else
            CSPreparacoes.SortColumn = e.Column
            CSPreparacoes.Order = SortOrder.Ascending
        End If
        LVPreparacoes.ListViewItemSorter = CSPreparacoes
        LVPreparacoes.Sort()
    End Sub

    Private Sub LVPreparacoes_DoubleClick(sender As Object, e As EventArgs) Handles LVPreparacoes.DoubleClick
        If LVPreparacoes.SelectedItems.Count <> 0 Then AbrirRegPrep()
    End Sub

    Private Sub LVPreparacoes_GotFocus(sender As Object, e As EventArgs) Handles LVPreparacoes.GotFocus
        ' Records which control last held focus in ObjPreparacoes, using the list's Name.
        ObjPreparacoes = LVPreparacoes.Name
    End Sub

    Private Sub LVPreparacoes_ItemCheck(sender As Object, _
                                        e As ItemCheckEventArgs) _
        Handles LVPreparacoes.ItemCheck
        Dim s As String = String.Empty
        ' passo is the cursor's X position in the list's client coordinates at the time of the
        ' check event, whether the change came from the mouse or the keyboard.
        Dim passo As Integer = CType(sender, ListView).PointToClient(Cursor.Position).X
        ' Programmatic changes while the list lacks focus pass unchanged, and when Alterar is
        ' False nothing here blocks a change.
        If LVPreparacoes.Focused Then
            ' While editing, only a change made with the cursor within 20 pixels of the left edge,
            ' where the check boxes sit, is allowed. At x = 150, for example, the old state is put
            ' back.
            If Alterar And passo > 20 Then
                e.NewValue = e.CurrentValue
            ElseIf Alterar Then
                ' Rows whose Tag is not numeric or is -1 skip the lookup and may change freely.
                If IsNumeric(LVPreparacoes.Items(e.Index).Tag) _
                    AndAlso LVPreparacoes.Items(e.Index).Tag <> -1 Then
                    ' Looks up the preparation type of the TarefasFicha row whose UltAptTrf is the
                    ' row's Tag and whose UltAptFic is CodFicha.
                    s = "SELECT CodTipPrp FROM TarefasFicha WHERE UltAptTrf = " &
                        LVPreparacoes.Items(e.Index).Tag & " " &
                        "AND UltAptFic = " & CodFicha
                    Using Ds As DataSet = Funções.BDSelect(s)
                        ' When no row is found the change is allowed. A null CodTipPrp, or any
                        ' value other than "B" in any case, restores the previous state.
                        If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then
                            With Ds.Tables(0).Rows(0)
                                If .IsNull("CodTipPrp") Then
                                    e.NewValue = e.CurrentValue
                                ElseIf Not .IsNull("CodTipPrp") AndAlso .Item("CodTipPrp").ToString.ToUpper <> "B" Then
                                    e.NewValue = e.CurrentValue
                                End If
                            End With
                        End If
                        ' The DataSet is cleared before the Using block disposes it.
                        Ds.Clear()
                    End Using
                End If
            End If
        End If
    End Sub
End Class
