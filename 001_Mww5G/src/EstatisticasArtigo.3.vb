' Implements part of an article statistics form: three clickable header labels (Entradas,
' Estatisticas, Inventarios) act as module selectors, plus sorting and double-click on the
' statistics list, filter clearing and first/last record navigation. The string field Modulo holds
' the active module and is shared by every handler here. Headers repaint from Modulo and from
' per-header hover flags (PosRato*). Navigation uses Reg (zero-based index) and TotalReg against
' whichever list the form's Tag names as its source. A header click must set Modulo before
' invalidating and reloading, so the repaints and CarregarListView see the new module.
Imports ObsaRen.Database
Imports WindowsControl
Imports System.Data.SqlClient
Imports System.Data.Sql

Partial Public Class EstatisticasArtigo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A left click changes modules only when Entradas isn't already active, so clicking the active
    ''' header does nothing and no reload happens. Both conditions are evaluated, since And does not
    ''' short-circuit.
    ''' </summary>
    Private Sub Entradas_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Entradas.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left And Modulo <> "Entradas" Then
            Dim ModuloAnterior As String
            ' The old module is kept so its header alone can be invalidated and repainted in the
            ' inactive style; a value not listed in the Select Case repaints nothing.
            ModuloAnterior = Modulo
            Modulo = "Entradas"
            ' Hover is cleared because MouseEnter never sets it for the active header, so without
            ' this the silver hover box would stay until the mouse leaves.
            Me.PosRatoEntradas = False
            Select Case ModuloAnterior
                Case "Estatisticas" : Me.Estatisticas.Invalidate()
                Case "Encomendas" : Me.Encomendas.Invalidate()
                Case "Inventarios" : Me.Inventarios.Invalidate()
                Case "Pedidos" : Me.Pedidos.Invalidate()
                Case "Saidas" : Me.Saidas.Invalidate()
            End Select
            Me.Entradas.Invalidate()
            ' Runs after Modulo has changed, so CarregarListView reads the newly selected module.
            Me.CarregarListView()
        End If
    End Sub

    ''' <summary>
    ''' Hover highlight and hand cursor are only offered on an inactive header; hovering the active
    ''' one changes nothing.
    ''' </summary>
    Private Sub Entradas_MouseEnter(sender As Object, e As System.EventArgs) Handles Entradas.MouseEnter
        If Modulo <> "Entradas" Then
            Me.PosRatoEntradas = True
            Me.Entradas.Invalidate()
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    ''' <summary>
    ''' Leave always clears hover and restores the cursor, even for the active header.
    ''' </summary>
    Private Sub Entradas_MouseLeave(sender As Object, e As System.EventArgs) Handles Entradas.MouseLeave
        Me.PosRatoEntradas = False
        Me.Entradas.Invalidate()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Hover state fills a silver box inset by one pixel and shrunk by four. For a 100x30 label the
    ''' rectangle is (1,1,96,26); DrawRectangle paints one pixel past width and height, so the
    ''' outline ends at x=97, y=27 and stays clear of the gray edge lines. Otherwise the whole label
    ''' is filled with the system control color.
    ''' </summary>
    Private Sub Entradas_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Entradas.Paint
        Dim StringFormat As New StringFormat
        Dim br As Brush
        Dim Retangulo As Rectangle
        StringFormat.Alignment = StringAlignment.Center
        StringFormat.LineAlignment = StringAlignment.Center
        If Me.PosRatoEntradas = True Then
            Retangulo = New Rectangle(1, 1, sender.width - 4, sender.height - 4)
            br = New SolidBrush(Color.Silver)
            e.Graphics.FillRectangle(br, Retangulo)
            e.Graphics.DrawRectangle(Pens.Silver, Retangulo)
        Else
            Retangulo = New Rectangle(0, 0, sender.width, sender.height)
            br = New SolidBrush(SystemColors.Control)
            e.Graphics.FillRectangle(br, Retangulo)
        End If
        ' The rectangle is reset to the full label so the gray separators land on the last pixel
        ' column and row. For 100x30 the right line is at x=99 and the bottom line at y=29.
        Retangulo = New Rectangle(0, 0, sender.width, sender.height)
        e.Graphics.DrawLine(Pens.Gray, New Point(Retangulo.X + Retangulo.Width - 1, 0), New Point(Retangulo.X + Retangulo.Width - 1, Retangulo.Height))
        e.Graphics.DrawLine(Pens.Gray, New Point(Retangulo.X, Retangulo.Height - 1), New Point(Retangulo.X + Retangulo.Width - 1, Retangulo.Height - 1))
        ' Active module text is black and inactive text dim gray; both are centred in both
        ' directions by the StringFormat.
        If Modulo = "Entradas" Then
            e.Graphics.DrawString(Entradas.Text, Entradas.Font, Brushes.Black, Entradas.ClientRectangle, StringFormat)
        Else
            e.Graphics.DrawString(Entradas.Text, Entradas.Font, Brushes.DimGray, Entradas.ClientRectangle, StringFormat)
        End If
        ' The brush is created in either branch, so it is always assigned here; stock Pens and
        ' Brushes are shared and not disposed.
        br.Dispose()
        StringFormat.Dispose()
    End Sub

    ''' <summary>
    ''' Same selection rule as the Entradas header: only a left click on an inactive header changes
    ''' Modulo, repaints old and new headers and reloads.
    ''' </summary>
    Private Sub Estatisticas_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Estatisticas.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left And Modulo <> "Estatisticas" Then
            Dim ModuloAnterior As String
            ModuloAnterior = Modulo
            Modulo = "Estatisticas"
            Me.PosRatoEstatiticas = False
            Select Case ModuloAnterior
                Case "Entradas" : Me.Entradas.Invalidate()
                Case "Encomendas" : Me.Encomendas.Invalidate()
                Case "Inventarios" : Me.Inventarios.Invalidate()
                Case "Pedidos" : Me.Pedidos.Invalidate()
                Case "Saidas" : Me.Saidas.Invalidate()
            End Select
            Me.Estatisticas.Invalidate()
            Me.CarregarListView()
        End If
    End Sub

    ''' <summary>
    ''' Hover feedback only while Estatisticas is inactive.
    ''' </summary>
    Private Sub Estatisticas_MouseEnter(sender As Object, e As System.EventArgs) Handles Estatisticas.MouseEnter
        If Modulo <> "Estatisticas" Then
            Me.PosRatoEstatiticas = True
            Me.Estatisticas.Invalidate()
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    ''' <summary>
    ''' Always clears hover and the cursor when the pointer leaves the Estatisticas label.
    ''' </summary>
    Private Sub Entatisticas_MouseLeave(sender As Object, e As System.EventArgs) Handles Estatisticas.MouseLeave
        Me.PosRatoEstatiticas = False
        Me.Estatisticas.Invalidate()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same drawing as the Entradas header, except it adds a gray line on the left edge (x=0) as
    ''' well as the right and bottom ones.
    ''' </summary>
    Private Sub Estatisticas_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Estatisticas.Paint
        Dim StringFormat As New StringFormat
        Dim br As Brush
        Dim Retangulo As Rectangle
        StringFormat.Alignment = StringAlignment.Center
        StringFormat.LineAlignment = StringAlignment.Center
        If Me.PosRatoEstatiticas = True Then
            Retangulo = New Rectangle(1, 1, sender.width - 4, sender.height - 4)
            br = New SolidBrush(Color.Silver)
            e.Graphics.FillRectangle(br, Retangulo)
            e.Graphics.DrawRectangle(Pens.Silver, Retangulo)
        Else
            Retangulo = New Rectangle(0, 0, sender.width, sender.height)
            br = New SolidBrush(SystemColors.Control)
            e.Graphics.FillRectangle(br, Retangulo)
        End If
        Retangulo = New Rectangle(0, 0, sender.width, sender.height)
        e.Graphics.DrawLine(Pens.Gray, New Point(Retangulo.X, 0), New Point(Retangulo.X, Retangulo.Height))
        e.Graphics.DrawLine(Pens.Gray, New Point(Retangulo.X + Retangulo.Width - 1, 0), New Point(Retangulo.X + Retangulo.Width - 1, Retangulo.Height))
        e.Graphics.DrawLine(Pens.Gray, New Point(Retangulo.X, Retangulo.Height - 1), New Point(Retangulo.X + Retangulo.Width - 1, Retangulo.Height - 1))
        If Modulo = "Estatisticas" Then
            e.Graphics.DrawString(Estatisticas.Text, Estatisticas.Font, Brushes.Black, Estatisticas.ClientRectangle, StringFormat)
        Else
            e.Graphics.DrawString(Estatisticas.Text, Estatisticas.Font, Brushes.DimGray, Estatisticas.ClientRectangle, StringFormat)
        End If
        br.Dispose()
        StringFormat.Dispose()
    End Sub

    ''' <summary>
    ''' Same selection pattern for Inventarios; the previous header is repainted and the list
    ''' reloaded after Modulo is set.
    ''' </summary>
    Private Sub Inventarios_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Inventarios.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left And Modulo <> "Inventarios" Then
            Dim ModuloAnterior As String
            ModuloAnterior = Modulo
            Modulo = "Inventarios"
            Me.PosRatoInventarios = False
            Select Case ModuloAnterior
                Case "Estatisticas" : Me.Estatisticas.Invalidate()
                Case "Entradas" : Me.Entradas.Invalidate()
                Case "Encomendas" : Me.Encomendas.Invalidate()
                Case "Pedidos" : Me.Pedidos.Invalidate()
                Case "Saidas" : Me.Saidas.Invalidate()
            End Select
            Me.Inventarios.Invalidate()
            Me.CarregarListView()
        End If
    End Sub

    ''' <summary>
    ''' Hover feedback only while Inventarios is inactive.
    ''' </summary>
    Private Sub Inventarios_MouseEnter(sender As Object, e As System.EventArgs) Handles Inventarios.MouseEnter
        If Modulo <> "Inventarios" Then
            Me.PosRatoInventarios = True
            Me.Inventarios.Invalidate()
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    ''' <summary>
    ''' Always clears hover and the cursor when the pointer leaves the Inventarios label.
    ''' </summary>
    Private Sub Inventarios_MouseLeave(sender As Object, e As System.EventArgs) Handles Inventarios.MouseLeave
        Me.PosRatoInventarios = False
        Me.Inventarios.Invalidate()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Drawn like the Entradas header: inset silver box on hover, then right and bottom gray edges
    ''' only.
    ''' </summary>
    Private Sub Inventarios_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Inventarios.Paint
        Dim StringFormat As New StringFormat
        Dim br As Brush
        Dim Retangulo As Rectangle
        StringFormat.Alignment = StringAlignment.Center
        StringFormat.LineAlignment = StringAlignment.Center
        If Me.PosRatoInventarios = True Then
            Retangulo = New Rectangle(1, 1, sender.width - 4, sender.height - 4)
            br = New SolidBrush(Color.Silver)
            e.Graphics.FillRectangle(br, Retangulo)
            e.Graphics.DrawRectangle(Pens.Silver, Retangulo)
        Else
            Retangulo = New Rectangle(0, 0, sender.width, sender.height)
            br = New SolidBrush(SystemColors.Control)
            e.Graphics.FillRectangle(br, Retangulo)
        End If
        Retangulo = New Rectangle(0, 0, sender.width, sender.height)
        e.Graphics.DrawLine(Pens.Gray, New Point(Retangulo.X + Retangulo.Width - 1, 0), New Point(Retangulo.X + Retangulo.Width - 1, Retangulo.Height))
        e.Graphics.DrawLine(Pens.Gray, New Point(Retangulo.X, Retangulo.Height - 1), New Point(Retangulo.X + Retangulo.Width - 1, Retangulo.Height - 1))
        If Modulo = "Inventarios" Then
            e.Graphics.DrawString(Inventarios.Text, Inventarios.Font, Brushes.Black, Inventarios.ClientRectangle, StringFormat)
        Else
            e.Graphics.DrawString(Inventarios.Text, Inventarios.Font, Brushes.DimGray, Inventarios.ClientRectangle, StringFormat)
        End If
        br.Dispose()
        StringFormat.Dispose()
    End Sub

    ''' <summary>
    ''' The button disables itself and reloads the article at Reg from the main list. Reg must be a
    ''' valid index into Principal.ListView whenever it has items.
    ''' </summary>
    Private Sub LimparFiltro_Click(sender As Object, e As EventArgs) Handles LimparFiltro.Click
        Me.LimparFiltro.Enabled = False
        With Principal.ListView
            If .Items.Count <> 0 Then
                Me.CarregarArtigo(.Items(Me.Reg).Text)
                Me.MoveFirst.Enabled = True
                Me.MoveLast.Enabled = True
                Me.MoveNext.Enabled = True
                Me.MovePrevious.Enabled = True
                Me.Registo.Enabled = True
            Else
                ' With an empty list both the stored code in Tag and the visible code are blanked,
                ' navigation is disabled and the statistics are cleared.
                Me.CodArtigo.Tag = ""
                Me.CodArtigo.Text = ""
                Me.MoveFirst.Enabled = False
                Me.MoveLast.Enabled = False
                Me.MoveNext.Enabled = False
                Me.MovePrevious.Enabled = False
                Me.Registo.Enabled = False
                Me.LimparEstatisticas()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The module decides how each column compares: column 0 is a date in every module, and the
    ''' last two columns are numeric. That means 3 and 4 for the five-column modules and 5 and 6 for
    ''' Pedidos and Saidas. A column index not listed keeps whatever Data and Numeric flags were set
    ''' last.
    ''' </summary>
    Private Sub LVEstatisticas_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LVEstatisticas.ColumnClick
        'Estabelece a logica de ordenação nas colunas com datas e numeros
        If Me.Modulo = "Encomendas" Then
            Select Case e.Column
                Case 0 : Me.CSEstatisticas.Data = True : Me.CSEstatisticas.Numeric = False
                Case 1 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = False
                Case 2 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = False
                Case 3 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = True
                Case 4 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = True
            End Select
        End If
        If Me.Modulo = "Entradas" Then
            Select Case e.Column
                Case 0 : Me.CSEstatisticas.Data = True : Me.CSEstatisticas.Numeric = False
                Case 1 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = False
                Case 2 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = False
                Case 3 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = True
                Case 4 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = True
            End Select
        End If
        If Me.Modulo = "Inventarios" Then
            Select Case e.Column
                Case 0 : Me.CSEstatisticas.Data = True : Me.CSEstatisticas.Numeric = False
                Case 1 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = False
                Case 2 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = False
                Case 3 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = True
                Case 4 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = True
            End Select
        End If
        If Me.Modulo = "Pedidos" Then
            Select Case e.Column
                Case 0 : Me.CSEstatisticas.Data = True : Me.CSEstatisticas.Numeric = False
                Case 1 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = False
                Case 2 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = False
                Case 3 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = False
                Case 4 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = False
                Case 5 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = True
                Case 6 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = True
            End Select
        End If
        If Me.Modulo = "Saidas" Then
            Select Case e.Column
                Case 0 : Me.CSEstatisticas.Data = True : Me.CSEstatisticas.Numeric = False
                Case 1 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = False
                Case 2 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = False
                Case 3 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = False
                Case 4 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = False
                Case 5 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = True
                Case 6 : Me.CSEstatisticas.Data = False : Me.CSEstatisticas.Numeric = True
            End Select
        End If
        ' Clicking the same column again flips the order, while a new column starts ascending. For
        ' example, clicking column 3 twice sorts ascending, then descending.
        If e.Column = Me.CSEstatisticas.SortColumn Then
            Me.CSEstatisticas.Order = If(Me.CSEstatisticas.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            Me.CSEstatisticas.SortColumn = e.Column
            Me.CSEstatisticas.Order = SortOrder.Ascending
        End If
        ' The comparer is assigned on each click, then the header arrow is updated from the same
        ' SortColumn and Order before sorting, so the icon and row order agree.
        Me.LVEstatisticas.ListViewItemSorter = Me.CSEstatisticas
        Me.LVEstatisticas.SetSortIcon(Me.CSEstatisticas.SortColumn, Me.CSEstatisticas.Order)
        Me.LVEstatisticas.Sort()
    End Sub

    ''' <summary>
    ''' Only the Encomendas module opens a document on double-click, and only when a row is
    ''' selected; in the other modules a double-click does nothing.
    ''' </summary>
    Private Sub LVEstatisticas_DoubleClick(sender As Object, e As System.EventArgs) Handles LVEstatisticas.DoubleClick
        'Abre o documento seleccionado no LVEstatisticas
        If Me.Modulo = "Encomendas" Then
            If Me.LVEstatisticas.SelectedItems.Count <> 0 Then
                Me.AbrirEncomenda()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws just a one-pixel gray line along the bottom row of Margem; for a height of 40 it sits
    ''' at y=39.
    ''' </summary>
    Private Sub Margem_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Margem.Paint
        Dim Retangulo = New Rectangle(0, 0, sender.width, sender.height)
        e.Graphics.DrawLine(Pens.Gray, New Point(Retangulo.X, Retangulo.Height - 1), New Point(Retangulo.X + Retangulo.Width - 1, Retangulo.Height - 1))
    End Sub

    ''' <summary>
    ''' Beeps if already on the first record. Otherwise Reg becomes 0 and the article is loaded from
    ''' the list named by the form's Tag, and that row is selected, focused and scrolled into view.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        If Me.Reg <> 0 Then
            Me.Reg = 0
            If Me.Tag = "Principal" Then
                With Principal.ListView
                    ' Only the Principal path disables LimparFiltro.
                    Me.LimparFiltro.Enabled = False
                    Me.CarregarArtigo(.Items(Me.Reg).Text)
                    .Items(Me.Reg).Selected = True
                    .Items(Me.Reg).Focused = True
                    .Items(Me.Reg).EnsureVisible()
                End With
            End If
            If Me.Tag = "SelArtigosArmazem" Then
                ' With SelArtigosArmazem as source, ObjPrincipal holds the name of the list
                ' currently in use, which picks between LVParam and LVSubstitutos.
                If Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVParam.Name Then
                    With Principal.SelArtigosArmazem.LVParam
                        ' LVParam rows carry the article code in Tag, while the other lists use
                        ' the item Text.
                        Me.CarregarArtigo(.Items(Me.Reg).Tag)
                        .Items(Me.Reg).Selected = True
                        .Items(Me.Reg).Focused = True
                        .Items(Me.Reg).EnsureVisible()
                    End With
                ElseIf Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVSubstitutos.Name Then
                    With Principal.SelArtigosArmazem.LVSubstitutos
                        Me.CarregarArtigo(.Items(Me.Reg).Text)
                        .Items(Me.Reg).Selected = True
                        .Items(Me.Reg).Focused = True
                        .Items(Me.Reg).EnsureVisible()
                    End With
                End If
            End If
            ' Registo shows a one-based position: Reg 0 with TotalReg 12 gives "1 / 12". It is
            ' updated whatever the Tag.
            Me.Registo.Text = (Me.Reg + 1) & " / " & Me.TotalReg
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Beeps if already on the last record. Otherwise Reg becomes TotalReg - 1, e.g. 11 when
    ''' TotalReg is 12, and the same Tag-based source selection as MoveFirst loads and selects that
    ''' row.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        If Me.Reg <> Me.TotalReg - 1 Then
            Me.Reg = Me.TotalReg - 1
            If Me.Tag = "Principal" Then
                With Principal.ListView
                    ' As in MoveFirst, only the Principal path disables LimparFiltro.
                    Me.LimparFiltro.Enabled = False
                    Me.CarregarArtigo(.Items(Me.Reg).Text)
                    .Items(Me.Reg).Selected = True
                    .Items(Me.Reg).Focused = True
                    .Items(Me.Reg).EnsureVisible()
                End With
            End If
            If Me.Tag = "SelArtigosArmazem" Then
                If Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVParam.Name Then
                    With Principal.SelArtigosArmazem.LVParam
                        ' LVParam again supplies the code from the item Tag rather than its Text.
                        Me.CarregarArtigo(.Items(Me.Reg).Tag)
                        .Items(Me.Reg).Selected = True
                        .Items(Me.Reg).Focused = True
                        .Items(Me.Reg).EnsureVisible()
                    End With
                ElseIf Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVSubstitutos.Name Then
                    With Principal.SelArtigosArmazem.LVSubstitutos
                        Me.CarregarArtigo(.Items(Me.Reg).Text)
                        .Items(Me.Reg).Selected = True
                        .Items(Me.Reg).Focused = True
                        .Items(Me.Reg).EnsureVisible()
                    End With
                End If
            End If
            ' For TotalReg 12 this shows "12 / 12".
            Me.Registo.Text = (Me.Reg + 1) & " / " & Me.TotalReg
        Else
            Beep()
        End If
    End Sub

End Class
