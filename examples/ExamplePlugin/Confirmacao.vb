Imports Plugins

''' <summary>
''' Example plug-in: adds a menu "Plug-in" to the program's main window that tells what it was
''' loaded with, and asks the user to confirm every purchase order before it is issued.
''' </summary>
Public Class Confirmacao
    Implements IPurchaseOrderValidator

    Private Menu As ToolStripMenuItem
    Private Descricao As String = ""

    Public Sub Initialize(ConnectionString As String, Form As Form, User As String, Product As ProductType, Version As String) Implements IPlugin.Initialize
        Descricao = String.Format("{0} {1}, user {2}", Product, Version, User)
        If Form IsNot Nothing AndAlso Form.MainMenuStrip IsNot Nothing Then
            Menu = New ToolStripMenuItem("Plug-in")
            Menu.DropDownItems.Add("Example plug-in...", Nothing, Sub() MessageBox.Show("Example plug-in loaded by " & Descricao, "Plug-in"))
            Form.MainMenuStrip.Items.Add(Menu)
        End If
    End Sub

    Public Sub OptionsChanged() Implements IPlugin.OptionsChanged
        ' Nothing of the program's options is used here.
    End Sub

    Public Function CanIssue(Id As Integer) As Boolean Implements IPurchaseOrderValidator.CanIssue
        Return MessageBox.Show("Issue purchase order " & Id & "?", "Plug-in", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
    End Function

    Public Sub Dispose() Implements IPlugin.Dispose
        If Menu IsNot Nothing Then
            Menu.Owner?.Items.Remove(Menu)
            Menu.Dispose()
            Menu = Nothing
        End If
    End Sub
End Class
