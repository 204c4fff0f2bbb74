''' <summary>
''' A TreeView where, with MultiSelect on, Ctrl+click adds or removes a node and Shift+click selects the visible
''' nodes between the last clicked node and this one. SelectedNodes always holds the selected nodes, including
''' the single selected node when MultiSelect is off.
''' </summary>
Public Class TreeViewMS
    Inherits TreeViewMWW

    Private Nos As New ArrayList
    Private Multi As Boolean
    Private UltimoNo As TreeNode

    ''' <summary>The selected nodes (TreeNode), in the order they were selected.</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectedNodes As ArrayList
        Get
            ' Nodes taken out of this tree are no longer selected.
            For i = Nos.Count - 1 To 0 Step -1
                If DirectCast(Nos(i), TreeNode).TreeView IsNot Me Then Nos.RemoveAt(i)
            Next
            Return Nos
        End Get
        Set(value As ArrayList)
            Nos = If(value, New ArrayList)
            Invalidate()
        End Set
    End Property

    ''' <summary>Allows several nodes to be selected with Ctrl and Shift.</summary>
    <DefaultValue(False)>
    Public Property MultiSelect As Boolean
        Get
            Return Multi
        End Get
        Set(value As Boolean)
            Multi = value
            If Not value AndAlso SelectedNode IsNot Nothing Then
                Nos.Clear()
                Nos.Add(SelectedNode)
            End If
            DrawMode = If(value, TreeViewDrawMode.OwnerDrawText, TreeViewDrawMode.Normal)
            Invalidate()
        End Set
    End Property

    ''' <summary>The modifier keys held when a node is selected.</summary>
    Protected Overridable ReadOnly Property Modificadores As Keys
        Get
            Return Control.ModifierKeys
        End Get
    End Property

    Protected Overrides Sub OnAfterSelect(e As TreeViewEventArgs)
        Dim No = e.Node
        If No IsNot Nothing Then
            If Multi AndAlso (Modificadores And Keys.Control) = Keys.Control Then
                If Nos.Contains(No) Then Nos.Remove(No) Else Nos.Add(No)
                UltimoNo = No
            ElseIf Multi AndAlso (Modificadores And Keys.Shift) = Keys.Shift AndAlso UltimoNo IsNot Nothing AndAlso UltimoNo.TreeView Is Me Then
                Nos.Clear()
                Dim Inicio = If(UltimoNo.Bounds.Top <= No.Bounds.Top, UltimoNo, No)
                Dim Fim = If(Inicio Is No, UltimoNo, No)
                Dim Actual = Inicio
                Do While Actual IsNot Nothing
                    Nos.Add(Actual)
                    If Actual Is Fim Then Exit Do
                    Actual = Actual.NextVisibleNode
                Loop
            Else
                Nos.Clear()
                Nos.Add(No)
                UltimoNo = No
            End If
            Invalidate()
        End If
        MyBase.OnAfterSelect(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' Ctrl+click on the node that is already the selected one raises no AfterSelect: toggle it here.
        If Multi AndAlso e.Button = MouseButtons.Left AndAlso (Modificadores And Keys.Control) = Keys.Control Then
            Dim No = GetNodeAt(e.Location)
            If No IsNot Nothing AndAlso No Is SelectedNode Then
                If Nos.Contains(No) Then Nos.Remove(No) Else Nos.Add(No)
                UltimoNo = No
                Invalidate()
            End If
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnDrawNode(e As DrawTreeNodeEventArgs)
        If Not Multi OrElse e.Node Is Nothing OrElse e.Bounds.IsEmpty Then
            e.DrawDefault = True
        Else
            Dim Seleccionado = Nos.Contains(e.Node)
            Dim Fonte = If(e.Node.NodeFont, Font)
            Dim Fundo = If(Seleccionado, SystemColors.Highlight, If(e.Node.BackColor.IsEmpty, BackColor, e.Node.BackColor))
            Dim Cor = If(Seleccionado, SystemColors.HighlightText, If(e.Node.ForeColor.IsEmpty, ForeColor, e.Node.ForeColor))
            Using Pincel As New SolidBrush(Fundo)
                e.Graphics.FillRectangle(Pincel, e.Bounds)
            End Using
            TextRenderer.DrawText(e.Graphics, e.Node.Text, Fonte, e.Bounds, Cor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.NoPrefix)
        End If
        MyBase.OnDrawNode(e)
    End Sub

End Class
