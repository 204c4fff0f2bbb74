' Paints a Button itself through ButtonRenderer, with a separate arrow column on the right. The
' mouse overrides move State between Normal, Hot, Pressed and Default, and each change repaints
' through the State setter. A left release on the arrow, or Down or F4, shows ContextMenuStrip
' under the button instead of clicking. Once State is Disabled, the mouse handlers leave it alone
' until code sets it again.
Namespace UserButtons

    ''' <summary>
    ''' A button with a drop-down arrow on its right: a click on the arrow opens the button's ContextMenuStrip below
    ''' it, a click elsewhere is a normal Click. ShowSplit hides the arrow; ButtonColor is the colour of the text and
    ''' arrow; State is the look of the button (Normal, Hot, Pressed, Disabled, Default).
    ''' </summary>
    Public Class SplitButton
        Inherits Button

        ''' <summary>
        ''' Width of the arrow column; the text area shrinks by the same amount when the arrow
        ''' shows.
        ''' </summary>
        Private Const LarguraSeta As Integer = 16
        Private Mostrar As Boolean = True
        Private Cor As Color = SystemColors.ControlText
        Private Estado As VisualStyles.PushButtonState = VisualStyles.PushButtonState.Normal

        <DefaultValue(True)>
        Public Property ShowSplit As Boolean
            Get
                Return Mostrar
            End Get
            Set(value As Boolean)
                Mostrar = value
                Invalidate()
            End Set
        End Property

        Public Property ButtonColor As Color
            Get
                Return Cor
            End Get
            Set(value As Color)
                Cor = value
                Invalidate()
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property State As VisualStyles.PushButtonState
            Get
                Return Estado
            End Get
            Set(value As VisualStyles.PushButtonState)
                Estado = value
                Invalidate()
            End Set
        End Property

        Private ReadOnly Property AreaSeta As Rectangle
            Get
                ' Example: a client width of 100 puts the arrow column at x 84 to 100 over the
                ' full height.
                Return New Rectangle(ClientSize.Width - LarguraSeta, 0, LarguraSeta, ClientSize.Height)
            End Get
        End Property

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            If Estado <> VisualStyles.PushButtonState.Disabled Then State = VisualStyles.PushButtonState.Hot
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            ' A focused button falls back to the Default look, an unfocused one to Normal.
            If Estado <> VisualStyles.PushButtonState.Disabled Then State = If(Focused, VisualStyles.PushButtonState.Default, VisualStyles.PushButtonState.Normal)
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso Estado <> VisualStyles.PushButtonState.Disabled Then State = VisualStyles.PushButtonState.Pressed
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(mevent As MouseEventArgs)
            ' The state follows where the button is released: Hot inside, Normal outside.
            If Estado <> VisualStyles.PushButtonState.Disabled Then State = If(ClientRectangle.Contains(mevent.Location), VisualStyles.PushButtonState.Hot, VisualStyles.PushButtonState.Normal)
            If mevent.Button = MouseButtons.Left AndAlso Mostrar AndAlso AreaSeta.Contains(mevent.Location) AndAlso ContextMenuStrip IsNot Nothing Then
                ' The arrow opens the menu instead of clicking the button.
                ContextMenuStrip.Show(Me, New Point(0, Height))
                ' Releases the capture taken on mouse down. Returning before MyBase.OnMouseUp is
                ' what keeps this release from clicking.
                Capture = False
                Return
            End If
            MyBase.OnMouseUp(mevent)
        End Sub

        Protected Overrides Sub OnKeyDown(kevent As KeyEventArgs)
            If Mostrar AndAlso ContextMenuStrip IsNot Nothing AndAlso (kevent.KeyCode = Keys.Down OrElse kevent.KeyCode = Keys.F4) Then
                ContextMenuStrip.Show(Me, New Point(0, Height))
                kevent.Handled = True
            End If
            MyBase.OnKeyDown(kevent)
        End Sub

        Protected Overrides Sub OnPaint(pevent As PaintEventArgs)
            Dim g = pevent.Graphics
            ' Enabled = False wins over whatever State holds.
            Dim EstadoDesenho = If(Enabled, Estado, VisualStyles.PushButtonState.Disabled)
            ' Paints the parent's background first, so the renderer's rounded corners show the
            ' parent behind them.
            ButtonRenderer.DrawParentBackground(g, ClientRectangle, Me)
            ButtonRenderer.DrawButton(g, ClientRectangle, EstadoDesenho)
            Dim AreaTexto = ClientRectangle
            If Mostrar Then AreaTexto.Width -= LarguraSeta
            Dim CorTexto = If(EstadoDesenho = VisualStyles.PushButtonState.Disabled, SystemColors.GrayText, Cor)
            TextRenderer.DrawText(g, Text, Font, AreaTexto, CorTexto, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            If Mostrar Then
                Dim Seta = AreaSeta
                Using Caneta As New Pen(SystemColors.ButtonShadow)
                    ' Separator line inset 4 px at the top and 5 px at the bottom.
                    g.DrawLine(Caneta, Seta.Left, Seta.Top + 4, Seta.Left, Seta.Bottom - 5)
                End Using
                Dim Cx = Seta.Left + Seta.Width \ 2
                Dim Cy = Seta.Top + Seta.Height \ 2
                Using Pincel As New SolidBrush(CorTexto)
                    ' Example: height 23 and width 100 give Cx 92 and Cy 11, so the triangle is
                    ' (89,10), (96,10), (92,14).
                    g.FillPolygon(Pincel, {New Point(Cx - 3, Cy - 1), New Point(Cx + 4, Cy - 1), New Point(Cx, Cy + 3)})
                End Using
            End If
            ' Focus rectangle 3 px inside the edges, only when focus cues are shown.
            If Focused AndAlso ShowFocusCues Then ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(ClientRectangle, -3, -3))
        End Sub

    End Class

End Namespace
