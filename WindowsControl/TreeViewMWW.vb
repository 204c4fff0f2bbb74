''' <summary>
''' The program's TreeView.
''' </summary>
Public Class TreeViewMWW
    Inherits TreeView
End Class
