' Part of the article statistics form. It covers record navigation over whichever list opened the
' form, the owner-drawn tabs for the requests and exits modules, the semicircular stock gauge and
' the entry points that open an article or an order. Reg is the zero-based position and TotalReg
' the row count of the source list. AbrirArtigo or AbrirArtigoSeleccionar set both, and the
' navigation buttons then step Reg and reload through CarregarArtigo. Modulo holds the active tab
' name and the PosRato flags hold hover state; the MouseDown handlers change Modulo, invalidate
' the old and new tabs so their Paint handlers redraw, and reload the list.
Imports System.Drawing.Drawing2D

Partial Public Class EstatisticasArtigo
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Advances to the next row of the list that opened the form, chosen by Me.Tag, and selects the
    ''' same row in that list so the two stay in step. At the last row it only beeps. Reg must
    ''' already be a valid index, as AbrirArtigo or AbrirArtigoSeleccionar leave it.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click

        ' Reg is zero-based, so the last row is TotalReg - 1: with 5 rows, Reg 4 beeps and Reg 3
        ' moves to 4.
        If (Reg <> (TotalReg - 1)) Then

            Reg += 1

            If (Me.Tag = "Principal") Then
                With Principal.ListView
                    ' Only this path disables LimparFiltro; the warehouse selection paths leave it
                    ' as it is.
                    LimparFiltro.Enabled = False
                    CarregarArtigo(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If

            If (Me.Tag = "SelArtigosArmazem") Then

                ' ObjPrincipal holds the name of the list the selection form treats as main, and
                ' that decides which list is walked.
                If (Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVParam.Name) Then

                    With Principal.SelArtigosArmazem.LVParam
                        ' Rows of LVParam carry the article code in Tag, whereas the substitutes
                        ' list and the main list pass the item Text.
                        CarregarArtigo(.Items(Reg).Tag)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With

                ElseIf (Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVSubstitutos.Name) Then

                    With Principal.SelArtigosArmazem.LVSubstitutos
                        CarregarArtigo(.Items(Reg).Text)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With

                End If

            End If

            ' Shown one-based: Reg 3 of 10 rows reads "4 / 10".
            Me.Registo.Text = (Reg + 1) & " / " & TotalReg

        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Mirror of MoveNext_Click that steps back one row, beeping when already at the first row (Reg
    ''' 0).
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click

        If Reg <> 0 Then

            Reg -= 1

            If (Me.Tag = "Principal") Then
                With Principal.ListView
                    LimparFiltro.Enabled = False
                    CarregarArtigo(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            End If

            If (Me.Tag = "SelArtigosArmazem") Then

                If (Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVParam.Name) Then

                    With Principal.SelArtigosArmazem.LVParam
                        CarregarArtigo(.Items(Reg).Tag)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With

                ElseIf (Principal.SelArtigosArmazem.ObjPrincipal = Principal.SelArtigosArmazem.LVSubstitutos.Name) Then

                    With Principal.SelArtigosArmazem.LVSubstitutos
                        CarregarArtigo(.Items(Reg).Text)
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End With

                End If

            End If

            Me.Registo.Text = (Reg + 1) & " / " & TotalReg

        Else
            Beep()
        End If

    End Sub

    Private Sub Pedidos_MouseDown(sender As Object, e As MouseEventArgs) Handles Pedidos.MouseDown
        ' Only a left click on a tab that is not already active switches module; clicking the
        ' active tab does nothing.
        If (e.Button = Windows.Forms.MouseButtons.Left) And (Modulo <> "Pedidos") Then
            ' The previous module name is kept so that only its tab is invalidated and repainted
            ' with dim text.
            Dim Modulo_Actual As String = Modulo
            Modulo = "Pedidos"
            ' Clears the hover flag so the newly active tab paints flat rather than highlighted.
            PosRatoPedidos = False
            If (Modulo_Actual = "Estatisticas") Then
                Me.Estatisticas.Invalidate()
            ElseIf (Modulo_Actual = "Entradas") Then
                Me.Entradas.Invalidate()
            ElseIf (Modulo_Actual = "Encomendas") Then
                Me.Encomendas.Invalidate()
            ElseIf (Modulo_Actual = "Inventarios") Then
                Me.Inventarios.Invalidate()
            ElseIf (Modulo_Actual = "Saidas") Then
                Me.Saidas.Invalidate()
            End If
            Me.Pedidos.Invalidate()
            ' Reloads the list content for the newly chosen Modulo.
            CarregarListView()
        End If
    End Sub

    Private Sub Pedidos_MouseEnter(sender As Object, e As EventArgs) Handles Pedidos.MouseEnter
        ' The hover highlight appears only on inactive tabs, while MouseLeave clears it
        ' unconditionally.
        If (Modulo <> "Pedidos") Then
            PosRatoPedidos = True
            Pedidos.Invalidate()
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub Pedidos_MouseLeave(sender As Object, e As EventArgs) Handles Pedidos.MouseLeave
        PosRatoPedidos = False
        Pedidos.Invalidate()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Paints the tab as a silver inset rectangle when hovered and in the control colour otherwise.
    ''' It then adds gray separator lines on the right and bottom edges and draws the caption in
    ''' black when this is the active module, dim gray otherwise.
    ''' </summary>
    Private Sub Pedidos_Paint(sender As Object, e As PaintEventArgs) Handles Pedidos.Paint
        Dim Rect As Rectangle
        Dim Br As Brush
        'Directivas
        Dim Stilo As New StringFormat
        Stilo.Alignment = StringAlignment.Center
        Stilo.LineAlignment = StringAlignment.Center
        If PosRatoPedidos Then
            ' Inset by 1 px with width and height reduced by 4 so the silver outline sits inside
            ' the control.
            Rect = New Rectangle(1, 1, CInt(sender.width - 4), CInt(sender.height - 4))
            Br = New SolidBrush(Color.Silver)
            e.Graphics.FillRectangle(Br, Rect)
            e.Graphics.DrawRectangle(Pens.Silver, Rect)
        Else
            Rect = New Rectangle(0, 0, sender.width, sender.height)
            Br = New SolidBrush(SystemColors.Control)
            e.Graphics.FillRectangle(Br, Rect)
        End If
        Rect = New Rectangle(0, 0, sender.width, sender.height)
        ' x = Width - 1 is the last visible pixel column; the bottom line likewise uses Height -
        ' 1.
        e.Graphics.DrawLine(Pens.Gray, New Point(Rect.X + Rect.Width - 1, 0), New Point(Rect.X + Rect.Width - 1, Rect.Height))
        e.Graphics.DrawLine(Pens.Gray, New Point(Rect.X, Rect.Height - 1), New Point(Rect.X + Rect.Width - 1, Rect.Height - 1))
        e.Graphics.DrawString(Pedidos.Text, Pedidos.Font, If((Modulo = "Pedidos"), Brushes.Black, Brushes.DimGray), Pedidos.ClientRectangle, Stilo)
    End Sub

    Private Sub PStock_Paint(sender As Object, e As PaintEventArgs) Handles PStock.Paint
        Dim g As Graphics = e.Graphics
        ' The ellipse bounds are twice the control height, so the upper half of the ellipse fills
        ' the control and the lower half falls below it. All bands below therefore use the upper
        ' half, between the left end (180) and the right end (360 or 0).
        Dim imageTextureWidth As Integer = CInt(sender.width - 1)
        Dim imageTextureHeight As Integer = CInt((sender.height * 2) - 1)
        g.SmoothingMode = SmoothingMode.AntiAlias

        Dim Rect As New Rectangle(0, 0, imageTextureWidth, imageTextureHeight)
        ' Both limits must be nonzero. Maximo divides every angle below, and with either limit
        ' zero the gauge area is only cleared to the background colour.
        If (RegArtigo.Minimo <> 0) And (RegArtigo.Maximo <> 0) Then

            'Existencia normal Mínimo / Máximo
            Dim ExistenciaDifMinimoMaximo As Single = CSng(((RegArtigo.Maximo - RegArtigo.Minimo) / RegArtigo.Maximo) * 180)
            'Existencia Existencia / Mínimo
            Dim ExistenciaMinimoExistencia As Single = CSng(((RegArtigo.Minimo - RegArtigo.Seguranca) / RegArtigo.Maximo) * 180)
            'Existencia cativa
            Dim ExistenciaCativa As Single = CSng(((RegArtigo.Seguranca) / RegArtigo.Maximo) * 180)
            'Existencia - QuantPedidaArmazem
            Dim ExistenciaTotalExistencia As Single = CSng(If(IsNumeric(QuantPedidaArmazem.Text), RegArtigo.Existencia - CDbl(QuantPedidaArmazem.Text), RegArtigo.Existencia) / RegArtigo.Maximo * 180)
            'Entradas - QuantPedidaCompra
            Dim ExistenciaTotalEntrada As Single = CSng(If(IsNumeric(QuantPedidaCompra.Text), (CDbl(QuantPedidaCompra.Text) / RegArtigo.Maximo) * 180, 0))
            'Existencia total 
            Dim ExistenciaTotalEncomenda As Single = CSng(If(IsNumeric(QuantEncomendada.Text), (CDbl(QuantEncomendada.Text) / RegArtigo.Maximo) * 180, 0))

            ' Each value is scaled so that Maximo equals 180 degrees, and the three outer bands
            ' always add up to exactly 180. With Maximo 100, Minimo 20 and Seguranca 5, green
            ' sweeps 144, yellow 27 and red 9 degrees. A non-numeric quantity box adds nothing, or
            ' for QuantPedidaArmazem is not subtracted.
            Using BrVerde As New SolidBrush(Color.FromArgb(255, 39, 174, 96)), BrAmarelo As New SolidBrush(Color.FromArgb(255, 241, 196, 15)), BrVermelho As New SolidBrush(Color.FromArgb(255, 231, 76, 60)), BrFundo As New SolidBrush(BackColor)
                ' Negative sweeps run counterclockwise on screen, so green starts at the right end
                ' (0 degrees) and yellow and red follow it toward the left end.
                e.Graphics.FillPie(BrVerde, Rect, 0, -ExistenciaDifMinimoMaximo)
                e.Graphics.FillPie(BrAmarelo, Rect, -ExistenciaDifMinimoMaximo, -ExistenciaMinimoExistencia)
                e.Graphics.FillPie(BrVermelho, Rect, -ExistenciaDifMinimoMaximo - ExistenciaMinimoExistencia, -ExistenciaCativa)

                ' Starting at the left end and sweeping counterclockwise through the bottom, this
                ' paints the lower half in the background colour.
                e.Graphics.FillPie(BrFundo, Rect, -180, -180)
            End Using

            ' The quantity bands are ring segments between this rectangle and one 30 px further in
            ' on each side.
            Rect.Inflate(-15, -15)

            Using GP As New GraphicsPath
                ' The available stock arc starts at the left end (180) and grows clockwise over
                ' the top. The outer arc runs forward and the inner arc back, so the closed figure
                ' is a ring segment. For example, Existencia 50 less 10 requested with Maximo 100
                ' gives 72 degrees.
                If ExistenciaTotalExistencia <= 180 Then
                    GP.StartFigure()
                    GP.AddArc(Rect, 180, ExistenciaTotalExistencia)

                    Rect.Inflate(-30, -30)

                    GP.AddArc(Rect, 180 + ExistenciaTotalExistencia, -ExistenciaTotalExistencia)
                    GP.CloseFigure()
                    e.Graphics.FillPath(Brushes.White, GP)
                    e.Graphics.DrawPath(Pens.White, GP)
                Else
                    GP.StartFigure()
                    GP.AddArc(Rect, 180, 180)

                    Rect.Inflate(-30, -30)

                    GP.AddArc(Rect, 360, -180)
                    GP.CloseFigure()
                    e.Graphics.FillPath(Brushes.White, GP)
                    e.Graphics.DrawPath(Pens.White, GP)
                End If
            End Using

            Using GP As New GraphicsPath
                ' Purchase request quantity is stacked right after the available stock arc, in a
                ' light gray.
                If ExistenciaTotalExistencia + ExistenciaTotalEntrada <= 180 Then

                    ' Restores the outer radius, because the previous block left Rect at the inner
                    ' one; this block also ends at the inner radius.
                    Rect.Inflate(30, 30)

                    GP.StartFigure()
                    GP.AddArc(Rect, 180 + ExistenciaTotalExistencia, ExistenciaTotalEntrada)

                    Rect.Inflate(-30, -30)

                    GP.AddArc(Rect, 180 + ExistenciaTotalExistencia + ExistenciaTotalEntrada, -ExistenciaTotalEntrada)
                    GP.CloseFigure()
                    Using Br As New SolidBrush(Color.FromArgb(255, 189, 195, 199)), Pn As New Pen(Br)
                        e.Graphics.FillPath(Br, GP)
                        e.Graphics.DrawPath(Pn, GP)
                    End Using
                ElseIf (ExistenciaTotalExistencia <= 180) Then

                    Rect.Inflate(30, 30)

                    GP.StartFigure()
                    GP.AddArc(Rect, 180 + ExistenciaTotalExistencia, 180 - ExistenciaTotalExistencia)

                    Rect.Inflate(-30, -30)

                    GP.AddArc(Rect, 360, -180 + ExistenciaTotalExistencia)
                    GP.CloseFigure()
                    Using Br As New SolidBrush(Color.FromArgb(255, 189, 195, 199)), Pn As New Pen(Br)
                        e.Graphics.FillPath(Br, GP)
                        e.Graphics.DrawPath(Pn, GP)
                    End Using
                End If
            End Using

            Using GP As New GraphicsPath
                ' Ordered quantity is stacked after both previous arcs in a darker gray, clipped
                ' to 360 in the same way as the block above.
                If ExistenciaTotalExistencia + ExistenciaTotalEntrada + ExistenciaTotalEncomenda <= 180 Then

                    Rect.Inflate(30, 30)

                    GP.StartFigure()
                    GP.AddArc(Rect, 180 + ExistenciaTotalExistencia + ExistenciaTotalEntrada, ExistenciaTotalEncomenda)

                    Rect.Inflate(-30, -30)

                    GP.AddArc(Rect, 180 + ExistenciaTotalExistencia + ExistenciaTotalEntrada + ExistenciaTotalEncomenda, -ExistenciaTotalEncomenda)
                    GP.CloseFigure()
                    Using Br As New SolidBrush(Color.FromArgb(255, 127, 140, 141)), Pn As New Pen(Br)
                        e.Graphics.FillPath(Br, GP)
                        e.Graphics.DrawPath(Pn, GP)
                    End Using
                ElseIf (ExistenciaTotalExistencia + ExistenciaTotalEntrada <= 180) Then

                    Rect.Inflate(30, 30)

                    GP.StartFigure()
                    GP.AddArc(Rect, 180 + ExistenciaTotalExistencia + ExistenciaTotalEntrada, 180 - ExistenciaTotalExistencia - ExistenciaTotalEntrada)

                    Rect.Inflate(-30, -30)

                    GP.AddArc(Rect, 360, -180 + ExistenciaTotalExistencia + ExistenciaTotalEntrada)
                    GP.CloseFigure()
                    Using Br As New SolidBrush(Color.FromArgb(255, 127, 140, 141)), Pn As New Pen(Br)
                        e.Graphics.FillPath(Br, GP)
                        e.Graphics.DrawPath(Pn, GP)
                    End Using
                End If
            End Using

            ' Together with the earlier insets, this leaves Rect 60 px inside the outer bounds on
            ' each side. Filling its upper half clears the centre of the gauge behind the caption.
            Rect.Inflate(-15, -15)

            Using BrFundo As New SolidBrush(BackColor)
                e.Graphics.FillPie(BrFundo, Rect, 0, -180)
            End Using

            Using Fonte As New Font("Segoe UI", 18, FontStyle.Bold, GraphicsUnit.Point), BrTexto As New SolidBrush(Color.FromArgb(255, 52, 73, 94))

                Dim Stilo As New StringFormat

                'Directivas
                Stilo.Alignment = StringAlignment.Center
                Stilo.LineAlignment = StringAlignment.Near

                ' The caption box sits another 30 px in, and Near line alignment places the text
                ' at its top, inside the cleared centre.
                Rect.Inflate(-30, -30)

                ' Percentage of Maximo held in stock, with no requested quantities subtracted:
                ' Existencia 50 with Maximo 200 shows 25.00 %.
                e.Graphics.DrawString((RegArtigo.Existencia / RegArtigo.Maximo * 100).ToString("#,##0.00") & " %", Fonte, BrTexto, Rect, Stilo)

            End Using
        Else
            Using BrFundo As New SolidBrush(BackColor)
                e.Graphics.FillRectangle(BrFundo, Rect)
            End Using
        End If


    End Sub

    Private Sub Saidas_MouseDown(sender As Object, e As MouseEventArgs) Handles Saidas.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) And (Modulo <> "Saidas") Then
            Dim Modulo_Actual As String = Modulo
            Modulo = "Saidas"
            PosRatoSaidas = False
            If (Modulo_Actual = "Estatisticas") Then
                Me.Estatisticas.Invalidate()
            ElseIf (Modulo_Actual = "Entradas") Then
                Me.Entradas.Invalidate()
            ElseIf (Modulo_Actual = "Encomendas") Then
                Me.Encomendas.Invalidate()
            ElseIf (Modulo_Actual = "Inventarios") Then
                Me.Inventarios.Invalidate()
            ElseIf (Modulo_Actual = "Pedidos") Then
                Me.Pedidos.Invalidate()
            End If
            Me.Saidas.Invalidate()
            CarregarListView()
        End If
    End Sub

    Private Sub Saidas_MouseEnter(sender As Object, e As EventArgs) Handles Saidas.MouseEnter
        If (Modulo <> "Saidas") Then
            PosRatoSaidas = True
            Saidas.Invalidate()
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub Saidas_MouseLeave(sender As Object, e As EventArgs) Handles Saidas.MouseLeave
        PosRatoSaidas = False
        Saidas.Invalidate()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Saidas_Paint(sender As Object, e As PaintEventArgs) Handles Saidas.Paint
        Dim Rect As Rectangle
        Dim Br As Brush
        'Directivas
        Dim Stilo As New StringFormat
        Stilo.Alignment = StringAlignment.Center
        Stilo.LineAlignment = StringAlignment.Center
        If PosRatoSaidas Then
            Rect = New Rectangle(1, 1, CInt(sender.width - 4), CInt(sender.height - 4))
            Br = New SolidBrush(Color.Silver)
            e.Graphics.FillRectangle(Br, Rect)
            e.Graphics.DrawRectangle(Pens.Silver, Rect)
        Else
            Rect = New Rectangle(0, 0, sender.width, sender.height)
            Br = New SolidBrush(SystemColors.Control)
            e.Graphics.FillRectangle(Br, Rect)
        End If
        Rect = New Rectangle(0, 0, sender.width, sender.height)
        e.Graphics.DrawLine(Pens.Gray, New Point(Rect.X + Rect.Width - 1, 0), New Point(Rect.X + Rect.Width - 1, Rect.Height))
        e.Graphics.DrawLine(Pens.Gray, New Point(Rect.X, Rect.Height - 1), New Point(Rect.X + Rect.Width - 1, Rect.Height - 1))
        e.Graphics.DrawString(Saidas.Text, Saidas.Font, If((Modulo = "Saidas"), Brushes.Black, Brushes.DimGray), Saidas.ClientRectangle, Stilo)
    End Sub

    ''' <summary>
    ''' Opens on the main form's list. The row count becomes TotalReg, the first selected row
    ''' becomes Reg, and that row's Text is passed to CarregarArtigo.
    ''' </summary>
    Public Sub AbrirArtigo()

        With Principal.ListView
            TotalReg = .Items.Count
            If (TotalReg <> 0) Then
                If (.SelectedItems.Count <> 0) Then
                    Reg = .SelectedItems(0).Index
                Else
                    ' With nothing selected, the row at the current Reg is selected instead, so
                    ' Reg must still be a valid index for this list.
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
                CarregarArtigo(.Items(Reg).Text)
            Else
                CodArtigo.Tag = ""
                CodArtigo.Text = ""
                Registo.Text = Reg & " / " & TotalReg
                MoveFirst.Enabled = False
                MoveLast.Enabled = False
                MoveNext.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False
                LimparEstatisticas()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Same as AbrirArtigo but for the warehouse selection form. It chooses LVParam or
    ''' LVSubstitutos by which one has keyboard focus, and does nothing if neither has it. LVParam
    ''' rows load by Tag, substitute rows by Text.
    ''' </summary>
    Public Sub AbrirArtigoSeleccionar()
        If (Principal.SelArtigosArmazem.LVParam.Focused) Then
            With Principal.SelArtigosArmazem.LVParam
                TotalReg = .Items.Count
                If (TotalReg <> 0) Then
                    If (.SelectedItems.Count <> 0) Then
                        Reg = .SelectedItems(0).Index
                    Else
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End If
                    Registo.Text = (Reg + 1) & " / " & TotalReg
                    CarregarArtigo(.Items(Reg).Tag)
                Else
                    CodArtigo.Tag = ""
                    CodArtigo.Text = ""
                    Registo.Text = Reg & " / " & TotalReg
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                    LimparEstatisticas()
                End If
            End With
        ElseIf (Principal.SelArtigosArmazem.LVSubstitutos.Focused) Then
            With Principal.SelArtigosArmazem.LVSubstitutos
                TotalReg = .Items.Count
                If (TotalReg <> 0) Then
                    If (.SelectedItems.Count <> 0) Then
                        Reg = .SelectedItems(0).Index
                    Else
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End If
                    Registo.Text = (Reg + 1) & " / " & TotalReg
                    CarregarArtigo(.Items(Reg).Text)
                Else
                    CodArtigo.Tag = ""
                    CodArtigo.Text = ""
                    Registo.Text = Reg & " / " & TotalReg
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                    LimparEstatisticas()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Opens RegEncomenda modally for the selected statistics row, with Tag set to mark where it
    ''' came from, and disposes the dialog once it closes.
    ''' </summary>
    Public Sub AbrirEncomenda()
        If (LVEstatisticas.SelectedItems.Count <> 0) Then
            With New RegEncomenda With {.Tag = "AbrirEncomendaEstatisticas"}
                .ShowDialog()
                .Dispose()
            End With
        Else
            ' Without a selection, a localized message is shown instead.
            MsgBox(Funcoes.LoadString("F2719"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
        End If
        ' Focus returns to the statistics list in both cases.
        LVEstatisticas.Select()
        LVEstatisticas.Focus()
    End Sub

End Class
