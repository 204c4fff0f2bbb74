''' <summary>
''' The program's TreeView.
''' </summary>
Public Class TreeViewMWW
    Inherits TreeView

    ' Mono's SelectedNode answers Nothing once the handle is destroyed (as when ShowDialog ends), while the
    ' program reads the node chosen in a closed dialog: the node is set again for the handle-less tree.
    Protected Overrides Sub WndProc(ByRef m As Message)
        Dim No As TreeNode = If(m.Msg = &H2, SelectedNode, Nothing) ' WM_DESTROY
        MyBase.WndProc(m)
        If No IsNot Nothing AndAlso Not IsHandleCreated Then SelectedNode = No
    End Sub
End Class
