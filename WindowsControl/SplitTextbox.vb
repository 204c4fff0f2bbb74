''' <summary>
''' A search box of two halves: ValueText is the text the user sees and types (often "code - description"),
''' CodeText the code behind it, kept by the form. A label (LabelText) stands on the left; on the right a clear
''' button (empties both halves and raises ClearButtonClick), an image button (ButtonClick) and, with ShowSplit,
''' an arrow that opens SplitContextMenu. A line under the text is drawn in LineColor, LineColorHover while the
''' mouse is over the box or it has the focus. ValueChanged tells whether the user typed since ValueText was
''' last set by code; it is cleared after LostFocus. TextChanged, KeyDown, KeyPress, GotFocus and LostFocus
''' come from the text part.
''' </summary>
Public Class SplitTextbox
    Inherits UserControl

    Public Event ButtonClick As EventHandler
    Public Event ClearButtonClick As EventHandler

    Private WithEvents Etiqueta As New Label
    Private WithEvents Caixa As New TextBox
    Private WithEvents BotaoLimpar As New Label
    Private WithEvents BotaoImagem As New Label
    Private WithEvents BotaoSeta As New Label
    Private Codigo As String = ""
    Private Alterado As Boolean
    Private PorCodigo As Boolean
    Private Sobre As Boolean
    Private CorLinha As Color = Color.Gray
    Private CorLinhaSobre As Color = Color.Black

    Public Sub New()
        Etiqueta.AutoSize = True
        Etiqueta.Dock = DockStyle.Left
        Etiqueta.TextAlign = ContentAlignment.MiddleLeft
        Etiqueta.Padding = New Padding(0, 3, 3, 0)
        Caixa.BorderStyle = BorderStyle.None
        Caixa.Dock = DockStyle.Fill
        BotaoLimpar.Text = "×"
        BotaoLimpar.Width = 16
        BotaoLimpar.Dock = DockStyle.Right
        BotaoLimpar.TextAlign = ContentAlignment.MiddleCenter
        BotaoLimpar.Cursor = Cursors.Hand
        BotaoImagem.Width = 22
        BotaoImagem.Dock = DockStyle.Right
        BotaoImagem.ImageAlign = ContentAlignment.MiddleCenter
        BotaoImagem.Cursor = Cursors.Hand
        BotaoSeta.Text = "▾"
        BotaoSeta.Width = 12
        BotaoSeta.Dock = DockStyle.Right
        BotaoSeta.TextAlign = ContentAlignment.MiddleCenter
        BotaoSeta.Cursor = Cursors.Hand
        BotaoSeta.Visible = False
        Controls.AddRange({Caixa, Etiqueta, BotaoLimpar, BotaoImagem, BotaoSeta})
        Padding = New Padding(2, 3, 2, 3)
        Size = New Size(200, 22)
    End Sub

    ''' <summary>The code behind the text; "" when none.</summary>
    Public Property CodeText As String
        Get
            Return Codigo
        End Get
        Set(value As String)
            Codigo = If(value, "")
        End Set
    End Property

    ''' <summary>The text shown and typed. Setting it from code clears ValueChanged.</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ValueText As String
        Get
            Return Caixa.Text
        End Get
        Set(value As String)
            PorCodigo = True
            Caixa.Text = If(value, "")
            PorCodigo = False
            Alterado = False
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides Property Text As String
        Get
            Return ValueText
        End Get
        Set(value As String)
            ValueText = value
        End Set
    End Property

    ''' <summary>True when the user typed in the box since ValueText was last set by code.</summary>
    <Browsable(False)>
    Public ReadOnly Property ValueChanged As Boolean
        Get
            Return Alterado
        End Get
    End Property

    Public Property LabelText As String
        Get
            Return Etiqueta.Text
        End Get
        Set(value As String)
            Etiqueta.Text = value
        End Set
    End Property

    Public Property Image As Image
        Get
            Return BotaoImagem.Image
        End Get
        Set(value As Image)
            BotaoImagem.Image = value
        End Set
    End Property

    ''' <summary>How many characters can be typed.</summary>
    Public Property ValueLenght As Integer
        Get
            Return Caixa.MaxLength
        End Get
        Set(value As Integer)
            Caixa.MaxLength = value
        End Set
    End Property

    <DefaultValue(False)>
    Public Property ShowSplit As Boolean
        Get
            Return BotaoSeta.Visible
        End Get
        Set(value As Boolean)
            BotaoSeta.Visible = value
        End Set
    End Property

    Public Property SplitContextMenu As ContextMenuStrip

    Public Property LineColor As Color
        Get
            Return CorLinha
        End Get
        Set(value As Color)
            CorLinha = value
            Invalidate()
        End Set
    End Property

    Public Property LineColorHover As Color
        Get
            Return CorLinhaSobre
        End Get
        Set(value As Color)
            CorLinhaSobre = value
            Invalidate()
        End Set
    End Property

    Public Overrides Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(value As Color)
            MyBase.BackColor = value
            Caixa.BackColor = value
        End Set
    End Property

    ''' <summary>Empties both halves and raises ClearButtonClick, as the clear button does.</summary>
    Protected Overridable Sub OnClearButtonClick(e As EventArgs)
        CodeText = ""
        ValueText = ""
        RaiseEvent ClearButtonClick(Me, e)
    End Sub

    Protected Overridable Sub OnButtonClick(e As EventArgs)
        RaiseEvent ButtonClick(Me, e)
    End Sub

    Private Sub BotaoLimpar_Click(sender As Object, e As EventArgs) Handles BotaoLimpar.Click
        If Enabled Then OnClearButtonClick(EventArgs.Empty)
    End Sub

    Private Sub BotaoImagem_Click(sender As Object, e As EventArgs) Handles BotaoImagem.Click
        If Enabled Then OnButtonClick(EventArgs.Empty)
    End Sub

    Private Sub BotaoSeta_Click(sender As Object, e As EventArgs) Handles BotaoSeta.Click
        If Enabled AndAlso SplitContextMenu IsNot Nothing Then SplitContextMenu.Show(BotaoSeta, New Point(0, BotaoSeta.Height))
    End Sub

    Private Sub Caixa_TextChanged(sender As Object, e As EventArgs) Handles Caixa.TextChanged
        If Not PorCodigo Then Alterado = True
        MyBase.OnTextChanged(e)
    End Sub

    Private Sub Caixa_KeyDown(sender As Object, e As KeyEventArgs) Handles Caixa.KeyDown
        MyBase.OnKeyDown(e)
    End Sub

    Private Sub Caixa_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Caixa.KeyPress
        MyBase.OnKeyPress(e)
    End Sub

    Private Sub Caixa_GotFocus(sender As Object, e As EventArgs) Handles Caixa.GotFocus
        Invalidate()
        MyBase.OnGotFocus(e)
    End Sub

    Private Sub Caixa_LostFocus(sender As Object, e As EventArgs) Handles Caixa.LostFocus
        Invalidate()
        MyBase.OnLostFocus(e)
        Alterado = False
    End Sub

    ' The box's own focus goes to the text part, whose events stand for the box's.
    Protected Overrides Sub OnGotFocus(e As EventArgs)
        Caixa.Focus()
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
    End Sub

    Protected Overrides Sub OnFontChanged(e As EventArgs)
        MyBase.OnFontChanged(e)
        Caixa.Font = Font
    End Sub

    Private Sub Rato_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter, Caixa.MouseEnter, Etiqueta.MouseEnter, BotaoLimpar.MouseEnter, BotaoImagem.MouseEnter, BotaoSeta.MouseEnter
        Sobre = True
        Invalidate()
    End Sub

    Private Sub Rato_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave, Caixa.MouseLeave, Etiqueta.MouseLeave, BotaoLimpar.MouseLeave, BotaoImagem.MouseLeave, BotaoSeta.MouseLeave
        Sobre = ClientRectangle.Contains(PointToClient(MousePosition))
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Using Caneta As New Pen(If(Sobre OrElse Caixa.Focused, CorLinhaSobre, CorLinha))
            e.Graphics.DrawLine(Caneta, 0, Height - 1, Width, Height - 1)
        End Using
    End Sub

End Class
