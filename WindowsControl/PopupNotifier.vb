''' <summary>
''' A small notification window that Popup() shows over the bottom-right corner of the screen for a few seconds
''' (longer while the mouse is over it): a header band, an image, a title and a text. A click on it raises Click;
''' the close button, Hide() or the end of the delay hide it and raise PopupHide.
''' </summary>
<DefaultEvent("Click")>
Public Class PopupNotifier
    Inherits Component

    Public Event Click As EventHandler
    Public Event PopupHide As EventHandler

    ''' <summary>
    ''' Created lazily by Popup and created again once disposed, since a disposed Form cannot be
    ''' shown again. WithEvents is what connects its Clicado and Fechar events to the handlers
    ''' below.
    ''' </summary>
    Private WithEvents Janela As JanelaNotificacao
    ''' <summary>
    ''' Handles Tick, so this is a Windows Forms timer and Tick runs on the UI thread. It keeps
    ''' running while the mouse holds the window open, so the hover check repeats every 5000 ms
    ''' until Hide stops it.
    ''' </summary>
    Private WithEvents Temporizador As New Timer With {.Interval = 5000}

    Public Sub New()
    End Sub

    Public Sub New(container As IContainer)
        Me.New()
        ' Adding the component to the designer's container lets the form dispose it, and so the
        ' timer and window too.
        container?.Add(Me)
    End Sub

    Public Property Image As Image
    Public Property TitleText As String
    Public Property ContentText As String
    Public Property TitleFont As Font = New Font("Segoe UI", 9.0!)
    Public Property ContentFont As Font = New Font("Segoe UI", 9.0!)
    Public Property TitleColor As Color = SystemColors.ControlText
    Public Property BodyColor As Color = SystemColors.Control
    Public Property BorderColor As Color = SystemColors.WindowFrame
    Public Property HeaderColor As Color = SystemColors.ControlDark
    ''' <summary>
    ''' Everything below the header is offset by this height. The buttons start at HeaderHeight + 5;
    ''' the image and title start at HeaderHeight plus their top padding.
    ''' </summary>
    Public Property HeaderHeight As Integer = 9
    Public Property ButtonBorderColor As Color = SystemColors.WindowFrame
    Public Property ButtonHoverColor As Color = SystemColors.Highlight
    Public Property ContentPadding As Padding = Padding.Empty
    Public Property ImagePadding As Padding = Padding.Empty
    Public Property TitlePadding As Padding = Padding.Empty
    Public Property ShowCloseButton As Boolean = True
    Public Property ShowGrip As Boolean = True
    Public Property ShowOptionsButton As Boolean
    Public Property OptionsMenu As ContextMenuStrip
    Public Property Size As Size = New Size(400, 100)

    ''' <summary>Shows the window with the current texts, image and colours.</summary>
    Public Sub Popup()
        If Janela Is Nothing OrElse Janela.IsDisposed Then Janela = New JanelaNotificacao(Me)
        Dim Area = Screen.PrimaryScreen.WorkingArea
        ' The window sits 10 px in from the right and bottom of the primary working area. Example:
        ' right 1920, bottom 1040, Size 400×100 give a left of 1510 and a top of 930.
        Janela.Bounds = New Rectangle(Area.Right - Size.Width - 10, Area.Bottom - Size.Height - 10, Size.Width, Size.Height)
        ' Repaints even when the window is already visible, so texts or colours changed before a
        ' second Popup show at once.
        Janela.Invalidate()
        If Not Janela.Visible Then Janela.Show()
        Temporizador.Stop()
        ' Stop followed by Start restarts the count, so each Popup call gets a full interval
        ' again.
        Temporizador.Start()
    End Sub

    ''' <summary>Hides the window, raising PopupHide if it was shown.</summary>
    Public Sub Hide()
        Temporizador.Stop()
        ' PopupHide is raised only when the window was visible, so a second Hide, or a Tick after
        ' a manual close, raises nothing.
        If Janela IsNot Nothing AndAlso Janela.Visible Then
            Janela.Hide()
            RaiseEvent PopupHide(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub Temporizador_Tick(sender As Object, e As EventArgs) Handles Temporizador.Tick
        ' The window stays while the mouse is over it.
        If Janela IsNot Nothing AndAlso Janela.Visible AndAlso Janela.Bounds.Contains(Control.MousePosition) Then Return
        Hide()
    End Sub

    Private Sub Janela_Clicado(sender As Object, e As EventArgs) Handles Janela.Clicado
        RaiseEvent Click(Me, EventArgs.Empty)
    End Sub

    Private Sub Janela_Fechar(sender As Object, e As EventArgs) Handles Janela.Fechar
        ' The close button goes through Hide, so it also stops the timer and raises PopupHide.
        Hide()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            Temporizador.Dispose()
            Janela?.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>The window of a PopupNotifier; draws what the notifier holds.</summary>
    Private Class JanelaNotificacao
        Inherits Form

        Public Event Clicado As EventHandler
        Public Event Fechar As EventHandler

        Private ReadOnly Notificador As PopupNotifier
        Private SobreFechar As Boolean
        Private SobreOpcoes As Boolean

        Public Sub New(Dono As PopupNotifier)
            Notificador = Dono
            FormBorderStyle = FormBorderStyle.None
            ShowInTaskbar = False
            TopMost = True
            StartPosition = FormStartPosition.Manual
            DoubleBuffered = True
        End Sub

        Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
            Get
                ' The window appears without taking the focus from the active window.
                Return True
            End Get
        End Property

        Private ReadOnly Property AreaFechar As Rectangle
            Get
                ' A 16×16 box 21 px from the right edge and 5 px under the header. Example: width
                ' 400 and HeaderHeight 9 give x 379, y 14.
                Return New Rectangle(ClientSize.Width - 21, Notificador.HeaderHeight + 5, 16, 16)
            End Get
        End Property

        Private ReadOnly Property AreaOpcoes As Rectangle
            Get
                ' Same column as the close box, 20 px lower.
                Return New Rectangle(ClientSize.Width - 21, Notificador.HeaderHeight + 25, 16, 16)
            End Get
        End Property

        Private ReadOnly Property ComOpcoes As Boolean
            Get
                ' Both the flag and a menu are needed; otherwise clicks in that area fall through
                ' to Clicado.
                Return Notificador.ShowOptionsButton AndAlso Notificador.OptionsMenu IsNot Nothing
            End Get
        End Property

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim Fechar = Notificador.ShowCloseButton AndAlso AreaFechar.Contains(e.Location)
            Dim Opcoes = ComOpcoes AndAlso AreaOpcoes.Contains(e.Location)
            ' Invalidates only when a hover state changes, not on every mouse move.
            If Fechar <> SobreFechar OrElse Opcoes <> SobreOpcoes Then
                SobreFechar = Fechar : SobreOpcoes = Opcoes
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            SobreFechar = False : SobreOpcoes = False
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Button <> MouseButtons.Left Then Return
            ' The close box is tested first, then the options box; any other left click raises
            ' Clicado. Other buttons do nothing.
            If Notificador.ShowCloseButton AndAlso AreaFechar.Contains(e.Location) Then
                RaiseEvent Fechar(Me, EventArgs.Empty)
            ElseIf ComOpcoes AndAlso AreaOpcoes.Contains(e.Location) Then
                Notificador.OptionsMenu.Show(Me, New Point(AreaOpcoes.Right, AreaOpcoes.Top))
            Else
                RaiseEvent Clicado(Me, EventArgs.Empty)
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            Dim N = Notificador
            g.Clear(N.BodyColor)
            Using Cabecalho As New SolidBrush(N.HeaderColor)
                g.FillRectangle(Cabecalho, 0, 0, ClientSize.Width, N.HeaderHeight)
            End Using
            ' Draws five 2×2 dots 4 px apart around the centre, at mid-header. Example: width 400
            ' and header 9 give x 192 to 208 and y 3. Headers under 5 px get no grip.
            If N.ShowGrip AndAlso N.HeaderHeight >= 5 Then
                Dim Meio = ClientSize.Width \ 2
                For i = -2 To 2
                    g.FillRectangle(SystemBrushes.ControlDark, Meio + i * 4, N.HeaderHeight \ 2 - 1, 2, 2)
                Next
            End If
            Using Contorno As New Pen(N.BorderColor)
                g.DrawRectangle(Contorno, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
            End Using

            Dim Esquerda = 0
            If N.Image IsNot Nothing Then
                g.DrawImage(N.Image, N.ImagePadding.Left, N.HeaderHeight + N.ImagePadding.Top, N.Image.Width, N.Image.Height)
                ' The text starts after the image and both its side paddings. Example: a 32 px
                ' image with padding 4 and 4 gives 40.
                Esquerda = N.ImagePadding.Left + N.Image.Width + N.ImagePadding.Right
            End If
            ' Keeps a 26 px column on the right for the buttons (21 px offset plus 5 px margin).
            Dim Direita = ClientSize.Width - If(N.ShowCloseButton OrElse ComOpcoes, 26, 0)
            Dim Topo = N.HeaderHeight + N.TitlePadding.Top
            Dim AlturaTitulo = 0
            If Not String.IsNullOrEmpty(N.TitleText) Then
                ' The title gets one measured line; the content is placed below it.
                AlturaTitulo = TextRenderer.MeasureText(N.TitleText, N.TitleFont).Height
                TextRenderer.DrawText(g, N.TitleText, N.TitleFont, New Rectangle(Esquerda + N.TitlePadding.Left, Topo, Direita - Esquerda - N.TitlePadding.Horizontal, AlturaTitulo), N.TitleColor, TextFormatFlags.Left Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
            End If
            If Not String.IsNullOrEmpty(N.ContentText) Then
                ' Example: header 9, no paddings, title height 15 put the content at y 24. The
                ' content fills the rest of the height, word-wrapped, in SystemColors.ControlText.
                Dim TopoTexto = Topo + AlturaTitulo + N.TitlePadding.Bottom + N.ContentPadding.Top
                TextRenderer.DrawText(g, N.ContentText, N.ContentFont, New Rectangle(Esquerda + N.ContentPadding.Left, TopoTexto, Direita - Esquerda - N.ContentPadding.Horizontal, ClientSize.Height - TopoTexto - N.ContentPadding.Bottom), SystemColors.ControlText, TextFormatFlags.Left Or TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
            End If

            If N.ShowCloseButton Then DesenharBotao(g, AreaFechar, SobreFechar, True)
            If ComOpcoes Then DesenharBotao(g, AreaOpcoes, SobreOpcoes, False)
        End Sub

        ''' <summary>
        ''' A hovered button gets a filled background and a border. The glyph is drawn with a 2 px
        ''' pen in TitleColor: Cruz draws an X, otherwise a downward V across the 16 px box.
        ''' </summary>
        Private Sub DesenharBotao(g As Graphics, Area As Rectangle, Sobre As Boolean, Cruz As Boolean)
            If Sobre Then
                Using Fundo As New SolidBrush(Notificador.ButtonHoverColor)
                    g.FillRectangle(Fundo, Area)
                End Using
                Using Contorno As New Pen(Notificador.ButtonBorderColor)
                    g.DrawRectangle(Contorno, Area)
                End Using
            End If
            Using Caneta As New Pen(Notificador.TitleColor, 2)
                If Cruz Then
                    g.DrawLine(Caneta, Area.Left + 4, Area.Top + 4, Area.Right - 4, Area.Bottom - 4)
                    g.DrawLine(Caneta, Area.Right - 4, Area.Top + 4, Area.Left + 4, Area.Bottom - 4)
                Else
                    g.DrawLine(Caneta, Area.Left + 4, Area.Top + 6, Area.Left + 8, Area.Top + 10)
                    g.DrawLine(Caneta, Area.Left + 8, Area.Top + 10, Area.Right - 4, Area.Top + 6)
                End If
            End Using
        End Sub

    End Class

End Class
