''' <summary>
''' A text box that, as the user types, drops a list of the Items whose match strings start with the typed text.
''' Up/Down move in the list, Enter or a click takes the entry, Escape closes the list. The list is PopupWidth
''' wide, framed in BorderColor, and shows the highlighted entry in SelectedItemBackColor/SelectedItemForeColor.
''' </summary>
Public Class CoolTextBox
    Inherits TextBox

    ''' <summary>
    ''' Holds the entries returned by Items; Sugestoes filters this collection again on every text
    ''' change.
    ''' </summary>
    Private ReadOnly Entradas As New AutoCompleteEntryCollection
    ''' <summary>
    ''' Declared WithEvents so that Lista_MouseClick and Lista_DrawItem are wired to it.
    ''' </summary>
    Private WithEvents Lista As New ListBox
    ''' <summary>
    ''' Parented to the form, not to the text box, so the drop-down can reach below the box. Its
    ''' BackColor shows as a one-pixel frame because the list is inset by one pixel on each side.
    ''' </summary>
    Private ReadOnly Moldura As New Panel
    ''' <summary>
    ''' True only while Escolher writes the chosen text, so that OnTextChanged does not reopen the
    ''' list for that text.
    ''' </summary>
    Private AEscolher As Boolean

    Public Sub New()
        Lista.BorderStyle = BorderStyle.None
        Lista.BackColor = SystemColors.Window
        ' The list must fill the frame exactly, and AbrirLista sizes the frame from the entry
        ' count.
        Lista.IntegralHeight = False
        ' Every row is painted by Lista_DrawItem, which applies the selected-item colours.
        Lista.DrawMode = DrawMode.OwnerDrawFixed
        Lista.TabStop = False
        Moldura.Visible = False
        Moldura.Controls.Add(Lista)
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Items As AutoCompleteEntryCollection
        Get
            Return Entradas
        End Get
    End Property

    Public Property BorderColor As Color = SystemColors.WindowFrame
    ''' <summary>
    ''' When this is zero or negative, the drop-down takes the width of the text box.
    ''' </summary>
    Public Property PopupWidth As Integer
    Public Property SelectedItemBackColor As Color = SystemColors.Highlight
    Public Property SelectedItemForeColor As Color = SystemColors.HighlightText

    ''' <summary>The entries offered for <paramref name="Texto"/>: those with a match string starting with it.</summary>
    Friend Function Sugestoes(Texto As String) As List(Of AutoCompleteEntry)
        ' Empty text gives no suggestions, so clearing the box closes the list.
        If String.IsNullOrEmpty(Texto) Then Return New List(Of AutoCompleteEntry)
        ' An entry matches when any of its non-null match strings starts with the text, ignoring
        ' case under the current culture; for example, "ab" matches "Abc". Entries keep the order
        ' they have in Items.
        Return Entradas.Where(Function(E) E.MatchStrings.Any(Function(M) M IsNot Nothing AndAlso M.StartsWith(Texto, StringComparison.CurrentCultureIgnoreCase))).ToList
    End Function

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        ' Text set by code while the box is not focused never opens the list.
        If AEscolher OrElse Not Focused Then Return
        Dim Encontradas = Sugestoes(Text)
        If Encontradas.Count = 0 Then
            FecharLista()
        Else
            AbrirLista(Encontradas)
        End If
    End Sub

    Private Sub AbrirLista(Encontradas As List(Of AutoCompleteEntry))
        Dim Formulario = FindForm()
        ' Without a form there is nowhere to place the frame, so nothing is shown.
        If Formulario Is Nothing Then Return
        ' The frame is added once and reused on later openings.
        If Moldura.Parent IsNot Formulario Then Formulario.Controls.Add(Moldura)
        Lista.BeginUpdate()
        Lista.Items.Clear()
        Lista.Items.AddRange(Encontradas.ToArray)
        Lista.EndUpdate()
        Lista.Font = Font
        Lista.ItemHeight = Font.Height + 2
        Moldura.BackColor = BorderColor
        ' Maps the text box's bottom-left corner to form coordinates, so the frame sits just under
        ' the box even when the box is inside nested containers.
        Dim Posicao = Formulario.PointToClient(PointToScreen(New Point(0, Height)))
        ' The height holds at most ten rows plus the two border pixels. For example, with a font
        ' 13 pixels high (ItemHeight 15), 3 matches give 47 and 25 matches give 152, and the list
        ' scrolls.
        Moldura.Bounds = New Rectangle(Posicao.X, Posicao.Y, If(PopupWidth > 0, PopupWidth, Width), Math.Min(Encontradas.Count, 10) * Lista.ItemHeight + 2)
        Lista.Bounds = New Rectangle(1, 1, Moldura.Width - 2, Moldura.Height - 2)
        Moldura.Visible = True
        ' Keeps the frame above the form's other controls.
        Moldura.BringToFront()
    End Sub

    Private Sub FecharLista()
        Moldura.Visible = False
    End Sub

    Private Sub Escolher(Indice As Integer)
        ' An index of -1, which IndexFromPoint gives for a click below the last entry, is ignored.
        If Indice < 0 OrElse Indice >= Lista.Items.Count Then Return
        AEscolher = True
        Text = DirectCast(Lista.Items(Indice), AutoCompleteEntry).Text
        AEscolher = False
        SelectionStart = Text.Length
        FecharLista()
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If Moldura.Visible Then
            Select Case e.KeyCode
                Case Keys.Down
                    ' From no highlight (-1) this moves to the first entry; on the last entry it
                    ' stays there.
                    Lista.SelectedIndex = Math.Min(Lista.SelectedIndex + 1, Lista.Items.Count - 1)
                    e.Handled = True : Return
                Case Keys.Up
                    Lista.SelectedIndex = Math.Max(Lista.SelectedIndex - 1, 0)
                    e.Handled = True : Return
                Case Keys.Escape
                    FecharLista()
                    e.Handled = True : Return
                Case Keys.Enter
                    If Lista.SelectedIndex >= 0 Then
                        Escolher(Lista.SelectedIndex)
                        ' SuppressKeyPress keeps this Enter from reaching KeyPress.
                        e.Handled = True : e.SuppressKeyPress = True : Return
                    End If
                    ' Enter with nothing highlighted closes the list and then goes on to the base
                    ' handling.
                    FecharLista()
            End Select
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        ' A click on the list moves the focus there first; close only when it went elsewhere.
        If IsHandleCreated Then BeginInvoke(New MethodInvoker(Sub() If Not Lista.Focused AndAlso Not Focused Then FecharLista()))
    End Sub

    Private Sub Lista_MouseClick(sender As Object, e As MouseEventArgs) Handles Lista.MouseClick
        Escolher(Lista.IndexFromPoint(e.Location))
        ' The click gave focus to the list, so focus is returned to the text box.
        Focus()
    End Sub

    Private Sub Lista_DrawItem(sender As Object, e As DrawItemEventArgs) Handles Lista.DrawItem
        ' An index of -1 happens when the list has no items; nothing is drawn then.
        If e.Index < 0 Then Return
        Dim Seleccionado = (e.State And DrawItemState.Selected) = DrawItemState.Selected
        Using Fundo As New SolidBrush(If(Seleccionado, SelectedItemBackColor, Lista.BackColor))
            e.Graphics.FillRectangle(Fundo, e.Bounds)
        End Using
        ' NoPrefix makes an ampersand in an entry appear as itself.
        TextRenderer.DrawText(e.Graphics, Lista.Items(e.Index).ToString, Lista.Font, e.Bounds, If(Seleccionado, SelectedItemForeColor, Lista.ForeColor), TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.NoPrefix)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            ' The frame lives in the form's Controls, so it is removed and disposed here;
            ' otherwise it would stay on the form.
            Moldura.Parent?.Controls.Remove(Moldura)
            Moldura.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
