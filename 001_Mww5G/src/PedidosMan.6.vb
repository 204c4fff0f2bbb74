' Wires the PedidosMan form's user events to the pedido list: a search box with placeholder text,
' mirrored context menus that choose how the OT, OT date and OT responsible columns appear, a row
' of labels used as buttons, the LVPedidos ObjectListView and the PedNotifier popup. Each menu
' handler follows one path: sync the Checked state of both twin menu items, record the choice in
' PedidosManReg, copy that object to Propriedades.PedidosManReg, and reload through
' CarregarPedidos only when VerificarCondPedidos(False) returns True. Clicking the notifier brings
' a matching running process's main window and the PedManutenção form forward, then starts its
' TPedidosMan timer.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports BrightIdeasSoftware
Imports CrystalDecisions.Windows.Forms
Imports Microsoft.Win32
Imports ObsaRen

Partial Public Class PedidosMan
    Inherits System.Windows.Forms.Form

#Region "Pedidos: Filtro"

    ''' <summary>
    ''' A gray fore color marks ProcurarPor as showing placeholder text rather than something the
    ''' user typed; the other handlers in this region rely on that color to tell the two apart.
    ''' </summary>
    Private Sub ProcurarPor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProcurarPor.GotFocus

        ' The colon keeps both statements inside the single-line If, so Text is cleared only while
        ' the placeholder is showing and real typed text survives later focus changes.
        If ProcurarPor.ForeColor = Color.Gray Then ProcurarPor.ForeColor = Color.Black : ProcurarPor.Text = ""

    End Sub

    ''' <summary>
    ''' Enter starts a search only when the box is black, i.e. holds user text; while the gray
    ''' placeholder is shown the key is ignored.
    ''' </summary>
    Private Sub ProcurarPor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ProcurarPor.KeyDown

        If e.KeyCode = Windows.Forms.Keys.Enter And ProcurarPor.ForeColor = Color.Black Then ProcurarPedidos()

    End Sub

    ''' <summary>
    ''' Same rule as the Enter key: a left click on Procurar searches only when ProcurarPor holds
    ''' user text.
    ''' </summary>
    Private Sub Procurar_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Procurar.MouseClick

        If (e.Button = Windows.Forms.MouseButtons.Left And ProcurarPor.ForeColor = Color.Black) Then ProcurarPedidos()

    End Sub


#End Region

#Region "Pedidos: Menu"

    ''' <summary>
    ''' Both the listing menu item and the CMVer item are routed here, so each click flips both
    ''' Checked flags to keep the two menus identical. For example, if both start unchecked,
    ''' clicking either one leaves both checked.
    ''' </summary>
    Private Sub CMListagemVerOT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMListagemVerOT.Click, CMVerOT.Click

        '\/\\/\\/\\/\\/\|Modificação 0026|/\\/\\/\\/\\/\\/\\/
        CMListagemVerOT.Checked = Not CMListagemVerOT.Checked
        '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/
        CMVerOT.Checked = Not CMVerOT.Checked

        ' Turning OT on re-enables all three display sub-options in both menus and defaults to
        ' code plus description, matching the Campo.Codigo_Dsc_Codigo value stored below.
        If CMListagemVerOT.Checked Then
            '\/\\/\\/\\/\\/\|Modificação 0026|/\\/\\/\\/\\/\\/\\/
            CMListagemVerOTCod.Checked = False
            '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/
            CMListagemVerOTCod.Enabled = True
            CMListagemVerOTDsc.Checked = False
            CMListagemVerOTDsc.Enabled = True
            '\/\\/\\/\\/\\/\|Modificação 0026|/\\/\\/\\/\\/\\/\\/
            CMListagemVerOTCodDsc.Checked = True
            '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/
            CMListagemVerOTCodDsc.Enabled = True

            '\/\\/\\/\\/\\/\|Modificação 0026|/\\/\\/\\/\\/\\/\\/
            CMVerOTCod.Checked = False
            '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/
            CMVerOTCod.Enabled = True
            CMVerOTDsc.Checked = False
            CMVerOTDsc.Enabled = True
            '\/\\/\\/\\/\\/\|Modificação 0026|/\\/\\/\\/\\/\\/\\/\\/
            CMVerOTCodDsc.Checked = True
            '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/\\/
            CMVerOTCodDsc.Enabled = True

            '\/\\/\\/\\/\\/\|Modificação 0026|/\\/\\/\\/\\/\\/\\/\\/
            PedidosManReg.OT = PedidosManReg.Campo.Codigo_Dsc_Codigo
            '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/\\/
        Else
            ' Turning OT off unchecks and disables all six sub-options, so no display mode can be
            ' picked while OT is off.
            CMListagemVerOTCod.Checked = False
            CMListagemVerOTCod.Enabled = False
            CMListagemVerOTDsc.Checked = False
            CMListagemVerOTDsc.Enabled = False
            CMListagemVerOTCodDsc.Checked = False
            CMListagemVerOTCodDsc.Enabled = False

            CMVerOTCod.Checked = False
            CMVerOTCod.Enabled = False
            CMVerOTDsc.Checked = False
            CMVerOTDsc.Enabled = False
            CMVerOTCodDsc.Checked = False
            CMVerOTCodDsc.Enabled = False

            ' Nenhum records that OT is not shown in the settings sent to Propriedades below.
            PedidosManReg.OT = PedidosManReg.Campo.Nenhum
            '\/\\/\\/\\/\\/\|Modificação 0022|/\\/\\/\\/\\/\\/\\/\\/
            If PedidosManReg.GrupoPed = PedidosManReg.Grupo.OT Then
                ' When the list was grouped by OT, grouping falls back to the DatPedido column,
                ' sorted descending, and RebuildColumns applies it. FirstOrDefault yields Nothing
                ' if no column has AspectName "DatPedido".
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.DataPedido
                LVPedidos.ShowGroups = True
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X As BrightIdeasSoftware.OLVColumn) X.AspectName = "DatPedido")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X As BrightIdeasSoftware.OLVColumn) X.AspectName = "DatPedido")
                LVPedidos.PrimarySortOrder = Windows.Forms.SortOrder.Descending
                LVPedidos.RebuildColumns()
            End If
            '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/\\/
        End If

        ' The settings are published before the reload check, so anything reading
        ' Propriedades.PedidosManReg, including the reload, sees the new choice.
        Propriedades.PedidosManReg = PedidosManReg
        ' If VerificarCondPedidos(False) is not True, the choice is still stored but the list is
        ' left as it is.
        If VerificarCondPedidos(False) = True Then
            CarregarPedidos()
        End If
    End Sub

    ''' <summary>
    ''' Behaves like a radio option: clicking the already-checked code item does nothing. Otherwise
    ''' it becomes the only checked one of the three in both menus and OT is set to Campo.Codigo.
    ''' </summary>
    Private Sub CMListagemVerOTCod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMListagemVerOTCod.Click, CMVerOTCod.Click

        If Not CMListagemVerOTCod.Checked Then
            CMListagemVerOTCod.Checked = True
            CMListagemVerOTDsc.Checked = False
            CMListagemVerOTCodDsc.Checked = False
            CMVerOTCod.Checked = True
            CMVerOTDsc.Checked = False
            CMVerOTCodDsc.Checked = False

            PedidosManReg.OT = PedidosManReg.Campo.Codigo

            Propriedades.PedidosManReg = PedidosManReg
            If VerificarCondPedidos(False) = True Then
                CarregarPedidos()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same radio behaviour for code plus description; Campo.Codigo_Dsc_Codigo is also the default
    ''' used when OT is switched on.
    ''' </summary>
    Private Sub CMListagemVerOTCodDsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMListagemVerOTCodDsc.Click, CMVerOTCodDsc.Click

        If Not CMListagemVerOTCodDsc.Checked Then
            CMListagemVerOTCod.Checked = False
            CMListagemVerOTDsc.Checked = False
            CMListagemVerOTCodDsc.Checked = True
            CMVerOTCod.Checked = False
            CMVerOTDsc.Checked = False
            CMVerOTCodDsc.Checked = True

            '\/\\/\\/\\/\\/\|Modificação 0026|/\\/\\/\\/\\/\\/\\/\\/
            PedidosManReg.OT = PedidosManReg.Campo.Codigo_Dsc_Codigo
            '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/\\/

            Propriedades.PedidosManReg = PedidosManReg
            If VerificarCondPedidos(False) = True Then
                CarregarPedidos()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same radio behaviour for the description-only mode, stored as Campo.Descritivo.
    ''' </summary>
    Private Sub CMListagemVerOTDsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMListagemVerOTDsc.Click, CMVerOTDsc.Click

        If Not CMListagemVerOTDsc.Checked Then
            CMListagemVerOTCod.Checked = False
            CMListagemVerOTDsc.Checked = True
            CMListagemVerOTCodDsc.Checked = False
            CMVerOTCod.Checked = False
            CMVerOTDsc.Checked = True
            CMVerOTCodDsc.Checked = False

            PedidosManReg.OT = PedidosManReg.Campo.Descritivo

            Propriedades.PedidosManReg = PedidosManReg
            If VerificarCondPedidos(False) = True Then
                CarregarPedidos()
            End If
        End If

    End Sub

    ''' <summary>
    ''' OT date is a plain on/off toggle with no sub-options. OTData takes the listing item's state,
    ''' which equals CMVerOTData because both were flipped together.
    ''' </summary>
    Private Sub CMListagemVerOTData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMListagemVerOTData.Click, CMVerOTData.Click

        CMListagemVerOTData.Checked = Not CMListagemVerOTData.Checked
        CMVerOTData.Checked = Not CMVerOTData.Checked

        PedidosManReg.OTData = CMListagemVerOTData.Checked
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then
            CarregarPedidos()
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the OT toggle for the OT responsible column: both menu items flip together, and
    ''' switching on enables the sub-options with code plus description as the default.
    ''' </summary>
    Private Sub CMListagemVerOTResponsavel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMListagemVerOTResponsavel.Click, CMVerOTResponsavel.Click

        '\/\\/\\/\\/\\/\|Modificação 0026|/\\/\\/\\/\\/\\/\\/\\/
        CMListagemVerOTResponsavel.Checked = Not CMListagemVerOTResponsavel.Checked
        '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/\\/
        CMVerOTResponsavel.Checked = Not CMVerOTResponsavel.Checked

        If CMListagemVerOTResponsavel.Checked Then
            '\/\\/\\/\\/\\/\|Modificação 0026|/\\/\\/\\/\\/\\/\\/\\/
            CMListagemVerOTResponsavelCod.Checked = False
            '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/\\/
            CMListagemVerOTResponsavelCod.Enabled = True
            CMListagemVerOTResponsavelDsc.Checked = False
            CMListagemVerOTResponsavelDsc.Enabled = True
            '\/\\/\\/\\/\\/\|Modificação 0026|/\\/\\/\\/\\/\\/\\/\\/
            CMListagemVerOTResponsavelCodDsc.Checked = True
            '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/\\/
            CMListagemVerOTResponsavelCodDsc.Enabled = True

            '\/\\/\\/\\/\\/\|Modificação 0026|/\\/\\/\\/\\/\\/\\/\\/
            CMVerOTResponsavelCod.Checked = False
            '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/\\/
            CMVerOTResponsavelCod.Enabled = True
            CMVerOTResponsavelDsc.Checked = False
            CMVerOTResponsavelDsc.Enabled = True
            '\/\\/\\/\\/\\/\|Modificação 0026|/\\/\\/\\/\\/\\/\\/\\/
            CMVerOTResponsavelCodDsc.Checked = True
            '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/\\/
            CMVerOTResponsavelCodDsc.Enabled = True

            '\/\\/\\/\\/\\/\|Modificação 0026|/\\/\\/\\/\\/\\/\\/\\/
            PedidosManReg.OTResponsavel = PedidosManReg.Campo.Codigo_Dsc_Codigo
            '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/\\/
        Else
            ' Switching off unchecks and disables all six responsible sub-options in both menus.
            CMListagemVerOTResponsavelCod.Checked = False
            CMListagemVerOTResponsavelCod.Enabled = False
            CMListagemVerOTResponsavelDsc.Checked = False
            CMListagemVerOTResponsavelDsc.Enabled = False
            CMListagemVerOTResponsavelCodDsc.Checked = False
            CMListagemVerOTResponsavelCodDsc.Enabled = False

            CMVerOTResponsavelCod.Checked = False
            CMVerOTResponsavelCod.Enabled = False
            CMVerOTResponsavelDsc.Checked = False
            CMVerOTResponsavelDsc.Enabled = False
            CMVerOTResponsavelCodDsc.Checked = False
            CMVerOTResponsavelCodDsc.Enabled = False

            ' Nenhum records that the OT responsible column is not shown.
            PedidosManReg.OTResponsavel = PedidosManReg.Campo.Nenhum
            '\/\\/\\/\\/\\/\|Modificação 0022|/\\/\\/\\/\\/\\/\\/\\/\\/
            If PedidosManReg.GrupoPed = PedidosManReg.Grupo.OTResponsavel Then
                ' When grouping was by OT responsible, it falls back to DatPedido, descending,
                ' exactly as in the OT handler.
                PedidosManReg.GrupoPed = PedidosManReg.Grupo.DataPedido
                LVPedidos.ShowGroups = True
                LVPedidos.AlwaysGroupByColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X As BrightIdeasSoftware.OLVColumn) X.AspectName = "DatPedido")
                LVPedidos.PrimarySortColumn = LVPedidos.AllColumns.FirstOrDefault(Function(X As BrightIdeasSoftware.OLVColumn) X.AspectName = "DatPedido")
                LVPedidos.PrimarySortOrder = Windows.Forms.SortOrder.Descending
                LVPedidos.RebuildColumns()
            End If
            '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/\\/\\/
        End If

        ' Publish the settings, then reload only if VerificarCondPedidos(False) allows it.
        Propriedades.PedidosManReg = PedidosManReg
        If VerificarCondPedidos(False) = True Then
            CarregarPedidos()
        End If

    End Sub

    ''' <summary>
    ''' Radio behaviour for the responsible code mode: no effect if already checked, otherwise it
    ''' becomes the only one checked in both menus and OTResponsavel is set to Campo.Codigo.
    ''' </summary>
    Private Sub CMListagemVerOTResponsavelCod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMListagemVerOTResponsavelCod.Click, CMVerOTResponsavelCod.Click

        If Not CMListagemVerOTResponsavelCod.Checked Then
            CMListagemVerOTResponsavelCod.Checked = True
            CMListagemVerOTResponsavelDsc.Checked = False
            CMListagemVerOTResponsavelCodDsc.Checked = False
            CMVerOTResponsavelCod.Checked = True
            CMVerOTResponsavelDsc.Checked = False
            CMVerOTResponsavelCodDsc.Checked = False

            PedidosManReg.OTResponsavel = PedidosManReg.Campo.Codigo

            Propriedades.PedidosManReg = PedidosManReg
            If VerificarCondPedidos(False) = True Then
                CarregarPedidos()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Radio behaviour for responsible code plus description, stored as Campo.Codigo_Dsc_Codigo.
    ''' </summary>
    Private Sub CMListagemVerOTResponsavelCodDsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMListagemVerOTResponsavelCodDsc.Click, CMVerOTResponsavelCodDsc.Click

        If Not CMListagemVerOTResponsavelCodDsc.Checked Then
            CMListagemVerOTResponsavelCod.Checked = False
            CMListagemVerOTResponsavelDsc.Checked = False
            CMListagemVerOTResponsavelCodDsc.Checked = True
            CMVerOTResponsavelCod.Checked = False
            CMVerOTResponsavelDsc.Checked = False
            CMVerOTResponsavelCodDsc.Checked = True

            '\/\\/\\/\\/\\/\|Modificação 0026|/\\/\\/\\/\\/\\/\\/\\/
            PedidosManReg.OTResponsavel = PedidosManReg.Campo.Codigo_Dsc_Codigo
            '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/\\/

            Propriedades.PedidosManReg = PedidosManReg
            If VerificarCondPedidos(False) = True Then
                CarregarPedidos()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Radio behaviour for the responsible description mode, stored as Campo.Descritivo.
    ''' </summary>
    Private Sub CMListagemVerOTResponsavelDsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMListagemVerOTResponsavelDsc.Click, CMVerOTResponsavelDsc.Click

        If Not CMListagemVerOTResponsavelDsc.Checked Then
            CMListagemVerOTResponsavelCod.Checked = False
            CMListagemVerOTResponsavelDsc.Checked = True
            CMListagemVerOTResponsavelCodDsc.Checked = False
            CMVerOTResponsavelCod.Checked = False
            CMVerOTResponsavelDsc.Checked = True
            CMVerOTResponsavelCodDsc.Checked = False

            PedidosManReg.OTResponsavel = PedidosManReg.Campo.Descritivo

            Propriedades.PedidosManReg = PedidosManReg
            If VerificarCondPedidos(False) = True Then
                CarregarPedidos()
            End If
        End If

    End Sub

#End Region

#Region "Pedidos: LBV/P"

    ''' <summary>
    ''' Hover highlight shared by the nine toolbar labels. The DirectCast means every control wired
    ''' to this handler must be a Label.
    ''' </summary>
    Private Sub LBAbrir_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBAbrir.MouseEnter, LBImprimir.MouseEnter, LBVer.MouseEnter, LBPedidos.MouseEnter, LBConjunto.MouseEnter, LBLimpar.MouseEnter, LBAgrupar.MouseEnter, LBExcluir.MouseEnter, LBLogPT.MouseEnter

        DirectCast(sender, Label).BackColor = Color.Silver

    End Sub

    ''' <summary>
    ''' Restores the normal control color when the pointer leaves any of the same nine labels.
    ''' </summary>
    Private Sub LBAbrir_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBAbrir.MouseLeave, LBImprimir.MouseLeave, LBVer.MouseLeave, LBPedidos.MouseLeave, LBConjunto.MouseLeave, LBLimpar.MouseLeave, LBAgrupar.MouseLeave, LBExcluir.MouseLeave, LBLogPT.MouseLeave

        DirectCast(sender, Label).BackColor = SystemColors.Control

    End Sub

    ''' <summary>
    ''' A label acts like a button: it fires only on a left-button release with the cursor still
    ''' inside LBAbrir's client area. Cursor.Position is converted to label coordinates for that
    ''' test, so pressing and then dragging off the label cancels.
    ''' </summary>
    Private Sub LBAbrir_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBAbrir.MouseUp

        If (e.Button = Windows.Forms.MouseButtons.Left And LBAbrir.ClientRectangle.Contains(LBAbrir.PointToClient(Cursor.Position))) Then
            AbrirPedido()
        End If

    End Sub

    ''' <summary>
    ''' Draws a gray separator on the right edge. Rect is one pixel smaller than the control, so the
    ''' line falls on the last visible column. For an 80x24 label it runs from (79,0) to (79,23).
    ''' Because sender is Object, Width and Height are resolved at run time.
    ''' </summary>
    Private Sub LBAbrir_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LBAbrir.Paint, LBImprimir.Paint, LBVer.Paint, LBPedidos.Paint, LBAgrupar.Paint, LBExcluir.Paint, LBLogPT.Paint

        Dim Rect As New Rectangle(0, 0, sender.Width - 1, sender.Height - 1)
        e.Graphics.DrawLine(Pens.Gray, Rect.Width, 0, Rect.Width, Rect.Height)

    End Sub

    ''' <summary>
    ''' Opens CMAgrupar just under the label. LBAgrupar.Location is treated as TBLPedidosMan client
    ''' coordinates, converted to screen coordinates and moved down by the label height. For a label
    ''' at (120,4) with the table's client origin at screen (300,200) and height 24, the menu opens
    ''' at (420,228). Any mouse button opens it.
    ''' </summary>
    Private Sub LBAgrupar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBAgrupar.MouseUp

        Dim PosAgrupar As Point = TBLPedidosMan.PointToScreen(LBAgrupar.Location)
        CMAgrupar.Show(PosAgrupar.X, PosAgrupar.Y + LBAgrupar.Height)

    End Sub

    ''' <summary>
    ''' Loads the conjunto view through CarregarConjunto, under the same left-button, cursor-inside
    ''' rule.
    ''' </summary>
    Private Sub LBConjunto_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBConjunto.MouseUp

        If (e.Button = Windows.Forms.MouseButtons.Left And LBConjunto.ClientRectangle.Contains(LBConjunto.PointToClient(Cursor.Position))) Then
            CarregarConjunto()
        End If

    End Sub

    ''' <summary>
    ''' LBConjunto and LBLimpar get a separator on the left edge (x = 0) instead. They are absent
    ''' from the right-edge handler, so each label draws exactly one line.
    ''' </summary>
    Private Sub LBConjunto_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LBConjunto.Paint, LBLimpar.Paint

        Dim Rect As New Rectangle(0, 0, sender.Width - 1, sender.Height - 1)
        e.Graphics.DrawLine(Pens.Gray, 0, 0, 0, Rect.Height)

    End Sub

    ''' <summary>
    ''' Deleting needs a valid release and Funcoes.VerificarAcesso to return True for
    ''' Principal.Utilizador with code "MAN022". When the check fails, ExcluirPedido is not called.
    ''' </summary>
    Private Sub LBExcluir_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBExcluir.MouseUp

        If (e.Button = Windows.Forms.MouseButtons.Left And LBExcluir.ClientRectangle.Contains(LBExcluir.PointToClient(Cursor.Position))) Then
            If Funcoes.VerificarAcesso(Principal.Utilizador, "MAN022", True) = True Then
                ExcluirPedido()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints through ImprimirPedidos, under the left-button, cursor-inside rule.
    ''' </summary>
    Private Sub LBImprimir_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBImprimir.MouseUp

        If (e.Button = Windows.Forms.MouseButtons.Left And LBImprimir.ClientRectangle.Contains(LBImprimir.PointToClient(Cursor.Position))) Then
            ImprimirPedidos()
        End If

    End Sub

    ''' <summary>
    ''' Clears the filter first, then reloads when VerificarCondPedidos(True) allows it. The menu
    ''' handlers pass False instead.
    ''' </summary>
    Private Sub LBLimpar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBLimpar.MouseUp

        If (e.Button = Windows.Forms.MouseButtons.Left And LBLimpar.ClientRectangle.Contains(LBLimpar.PointToClient(Cursor.Position))) Then
            LimparFiltro()
            If VerificarCondPedidos(True) Then
                CarregarPedidos()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the log through LogPedido, under the left-button, cursor-inside rule.
    ''' </summary>
    Private Sub LBLogPT_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBLogPT.MouseUp

        If (e.Button = Windows.Forms.MouseButtons.Left And LBLogPT.ClientRectangle.Contains(LBLogPT.PointToClient(Cursor.Position))) Then
            LogPedido()
        End If

    End Sub

    ''' <summary>
    ''' Positions CMPedidosMan under LBPedidos with the same TBLPedidosMan-based calculation as
    ''' LBAgrupar.
    ''' </summary>
    Private Sub LBPedidos_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBPedidos.MouseUp

        Dim PosPedidos As Point = TBLPedidosMan.PointToScreen(LBPedidos.Location)
        CMPedidosMan.Show(PosPedidos.X, PosPedidos.Y + LBPedidos.Height)

    End Sub

    ''' <summary>
    ''' Bounds.Location is the same point as Location, so CMVer is placed the same way as the other
    ''' drop-down menus.
    ''' </summary>
    Private Sub LBVer_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBVer.MouseUp

        Dim PosVer As Point = TBLPedidosMan.PointToScreen(LBVer.Bounds.Location)
        CMVer.Show(PosVer.X, PosVer.Y + LBVer.Height)

    End Sub


#End Region

#Region "Pedidos: LV"

    ''' <summary>
    ''' Translates the clicked column's AspectName into the table and field stored in OrdemPedidos.
    ''' An AspectName not listed leaves Tabela and Campo from the previous click unchanged. The
    ''' clicked column must be an OLVColumn for the cast to work.
    ''' </summary>
    Private Sub LVPedidos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPedidos.ColumnClick

        '\/\\/\\/\\/\\/\|Modificação 0026|/\\/\\/\\/\\/\\/\\/\\/
        Select Case DirectCast(LVPedidos.Columns.Item(e.Column), OLVColumn).AspectName
            Case "NroPedido"
                OrdemPedidos.Tabela = "PTs"
                OrdemPedidos.Campo = "UltPedTrb"
            Case "Funcionario"
                OrdemPedidos.Tabela = "PTs"
                OrdemPedidos.Campo = "CodFunCnr"
            Case "Titulo"
                OrdemPedidos.Tabela = "PTs"
                OrdemPedidos.Campo = "DscPedTrb"
            Case "DatPedido"
                OrdemPedidos.Tabela = "PTs"
                OrdemPedidos.Campo = "DatNcsPed"
            Case "Objecto"
                OrdemPedidos.Tabela = "PTs"
                OrdemPedidos.Campo = "CodObjeto"
            ' The criticality, unavailability and three OT columns map to tables other than PTs
            ' ("Objectos", "Indisponibilidades", "Calibra").
            Case "ObjectoCriticidade"
                OrdemPedidos.Tabela = "Objectos"
                OrdemPedidos.Campo = "CodCriade"
            Case "Entidade"
                OrdemPedidos.Tabela = "PTs"
                OrdemPedidos.Campo = "Entidade"
            Case "Funcao"
                OrdemPedidos.Tabela = "PTs"
                OrdemPedidos.Campo = "Interventor"
            Case "Interventor"
                OrdemPedidos.Tabela = "PTs"
                OrdemPedidos.Campo = "CodFunDes"
            Case "GrauUrgencia"
                OrdemPedidos.Tabela = "PTs"
                OrdemPedidos.Campo = "PriPedTrb"
            Case "Estado"
                OrdemPedidos.Tabela = "PTs"
                OrdemPedidos.Campo = "Estado"
            Case "DatPedidoConclu"
                OrdemPedidos.Tabela = "PTs"
                OrdemPedidos.Campo = "DatConClu"
            Case "Indisponibilidade"
                OrdemPedidos.Tabela = "Indisponibilidades"
                OrdemPedidos.Campo = "ValTmpInd"
            Case "OT"
                OrdemPedidos.Tabela = "Calibra"
                OrdemPedidos.Campo = "CodOrdClb"
            Case "OTResponsavel"
                OrdemPedidos.Tabela = "Calibra"
                OrdemPedidos.Campo = "CodFunCnr"
            Case "OTData"
                OrdemPedidos.Tabela = "Calibra"
                OrdemPedidos.Campo = "OTData"
        End Select
        ' The direction is read from LVPedidos.PrimarySortOrder as it is when this handler runs.
        ' Anything but Ascending, including None, becomes DescendingOrder. For example, clicking
        ' Objecto while ascending stores "PTs", "CodObjeto", AscendingOrder.
        OrdemPedidos.Ordem = If(LVPedidos.PrimarySortOrder = Windows.Forms.SortOrder.Ascending, SortDirection.AscendingOrder, SortDirection.DescendingOrder)
        '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/\\/
    End Sub

    ''' <summary>
    ''' Each row takes its text color from the model's Cor and is bold when Novo is True. e.Model
    ''' must be a PedidosManObjListView.
    ''' </summary>
    Private Sub LVPedidos_FormatRow(ByVal sender As Object, ByVal e As BrightIdeasSoftware.FormatRowEventArgs) Handles LVPedidos.FormatRow

        e.Item.ForeColor = DirectCast(e.Model, PedidosManObjListView).Cor
        e.Item.Font = FontePedido(DirectCast(e.Model, PedidosManObjListView).Novo)

    End Sub

    ''' <summary>
    ''' Two-slot font cache: index 0 holds the regular font and index 1 the bold font, shared by
    ''' every row instead of creating a Font on each format.
    ''' </summary>
    Private FontesPedidos(1) As Font

    Private Function FontePedido(ByVal Novo As Boolean) As Font

        ' Example: Novo = True gives I = 1, and the bold font is built once from LVPedidos.Font's
        ' name and size. Cached fonts are reused afterwards, so a later change to LVPedidos.Font
        ' does not reach them.
        Dim I As Integer = If(Novo, 1, 0)
        If FontesPedidos(I) Is Nothing Then FontesPedidos(I) = New Font(LVPedidos.Font.Name, LVPedidos.Font.Size, If(Novo, FontStyle.Bold, FontStyle.Regular))
        Return FontesPedidos(I)

    End Function

    ''' <summary>
    ''' NovoPedNotifier holds the text of the item just selected, and becomes empty when an item is
    ''' deselected.
    ''' </summary>
    Private Sub LVPedidos_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles LVPedidos.ItemSelectionChanged

        'Novo pedido selecionado passa a ser o novo Notifier
        NovoPedNotifier = If(e.IsSelected, e.Item.Text, "")

    End Sub

    ''' <summary>
    ''' Enter on the list opens the pedido, the same action as the LBAbrir label.
    ''' </summary>
    Private Sub LVPedidos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVPedidos.KeyDown

        If e.KeyCode = Keys.Enter Then
            AbrirPedido()
        End If

    End Sub

    ''' <summary>
    ''' A double-click anywhere on the list also opens the pedido through AbrirPedido.
    ''' </summary>
    Private Sub LVPedidos_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LVPedidos.MouseDoubleClick

        AbrirPedido()

    End Sub

    ''' <summary>
    ''' Any column width change, made by the user or by code, sets LVColWidth to False.
    ''' </summary>
    Private Sub LVPedidos_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles LVPedidos.ColumnWidthChanged

        LVColWidth = False

    End Sub

#End Region

#Region "Pedidos: Notifier"

    ''' <summary>
    ''' PedPID comes from the "ini_ProcID" value under Propriedades.RegKeyPrincipal in HKCU, opened
    ''' read-only. If the key or value is missing or not numeric, PedPID stays 0.
    ''' </summary>
    Private Sub PedNotifier_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PedNotifier.Click

        '\/\\/\\/\\/\\/\|Modificação 0010|/\\/\\/\\/\\/\\/\\/\\/
        Dim PedHwnd As Long = 0
        Dim PedPID As Integer = 0
        Using WinRegKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Propriedades.RegKeyPrincipal, False)
        ' The popup is hidden as soon as it is clicked, before the process search.
        PedNotifier.Hide()
        If Not WinRegKey Is Nothing Then
            If Not WinRegKey.GetValue("ini_ProcID") Is Nothing Then
                If IsNumeric(WinRegKey.GetValue("ini_ProcID")) Then PedPID = CInt(WinRegKey.GetValue("ini_ProcID"))
            End If
        End If
        End Using
        ' A candidate must share this executable's name and session and have ID PedPID. It must
        ' also have a file version starting with "2" for AWW/AWWE or "1" for IWW/IWWE. For
        ' MWW/MWWE it needs version "7" plus the product name built from LoadString("F0020") and "
        ' 7.00". Any other Principal.Produto never matches. The first match ends the loop.
        For Each P As Process In Process.GetProcesses
            If P.ProcessName = Process.GetCurrentProcess.ProcessName Then
                If P.SessionId = Process.GetCurrentProcess.SessionId Then
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        If P.MainModule.FileVersionInfo.FileVersion.StartsWith("2") And P.Id = PedPID Then
                            ' The main window handle is kept as Int32 in a Long; a process with no
                            ' main window yields 0, which skips activation below.
                            PedHwnd = P.MainWindowHandle.ToInt32
                            Exit For
                        End If
                    ElseIf Principal.Produto = "IWW" Or Principal.Produto = "IWWE" Then
                        If P.MainModule.FileVersionInfo.FileVersion.StartsWith("1") And P.Id = PedPID Then
                            PedHwnd = P.MainWindowHandle.ToInt32
                            Exit For
                        End If
                    ElseIf Principal.Produto = "MWW" Or Principal.Produto = "MWWE" Then
                        If P.MainModule.FileVersionInfo.ProductName = Funcoes.LoadString("F0020") + " 7.00" And P.MainModule.FileVersionInfo.FileVersion.StartsWith("7") And P.Id = PedPID Then
                            PedHwnd = P.MainWindowHandle.ToInt32
                            Exit For
                        End If
                    End If
                End If
            End If
        Next
        ' OpenIcon restores the window if it is minimized, and SetForegroundWindow then brings it
        ' to the front.
        If Not PedHwnd = 0 Then
            OpenIcon(PedHwnd)
            SetForegroundWindow(PedHwnd)
            '/\/\\/\\/\/\/\|       Fim       |/\/\\/\\/\\/\\/\\/\\/
        End If

        ' Whether or not a window was found, PedManutenção is shown, brought to the front,
        ' restored if minimized, and its TPedidosMan timer started.
        Principal.PedManutenção.Show()
        Principal.PedManutenção.BringToFront()
        If Principal.PedManutenção.WindowState = FormWindowState.Minimized Then Principal.PedManutenção.WindowState = FormWindowState.Normal
        Principal.PedManutenção.TPedidosMan.Start()

    End Sub

    ''' <summary>
    ''' Hiding the popup without a click also starts TPedidosMan, so the timer is started on both
    ''' paths out of the notifier.
    ''' </summary>
    Private Sub PedNotifier_PopupHide(ByVal sender As Object, ByVal e As System.EventArgs) Handles PedNotifier.PopupHide

        Principal.PedManutenção.TPedidosMan.Start()

    End Sub

#End Region

End Class
