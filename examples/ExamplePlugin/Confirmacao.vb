Imports Plugins

''' <summary>
''' Example plug-in: puts an entry in the main window's plug-in drop-down (the button BFPlugin) that
''' tells what it was loaded with, and asks the user to confirm every purchase order before it is
''' issued.
''' </summary>
Public Class Confirmacao
    Implements IPurchaseOrderValidator

    Private Entrada As ToolStripMenuItem

    Public Sub Initialize(ConnectionString As String, Form As Form, User As String, Product As ProductType, Version As String) Implements IPlugin.Initialize
        Dim Descricao As String = String.Format("{0} {1}, user {2}", Product, Version, User)
        Dim Botao As ToolStripDropDownItem = Nothing
        For Each Barra In Todos(Form).OfType(Of ToolStrip)()
            Botao = Barra.Items.Find("BFPlugin", True).OfType(Of ToolStripDropDownItem)().FirstOrDefault()
            If Botao IsNot Nothing Then Exit For
        Next
        If Botao Is Nothing Then Exit Sub

        Entrada = New ToolStripMenuItem("Example plug-in...", Nothing, Sub() MessageBox.Show("Example plug-in loaded by " & Descricao, "Plug-in"))
        Botao.DropDownItems.Add(Entrada)
    End Sub

    Public Sub OptionsChanged() Implements IPlugin.OptionsChanged
        ' Nothing of the program's options is used here.
    End Sub

    Public Function CanIssue(Id As Integer) As Boolean Implements IPurchaseOrderValidator.CanIssue
        Return MessageBox.Show("Issue purchase order " & Id & "?", "Plug-in", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
    End Function

    Public Sub Dispose() Implements IPlugin.Dispose
        If Entrada IsNot Nothing Then
            Entrada.Owner?.Items.Remove(Entrada)
            Entrada.Dispose()
            Entrada = Nothing
        End If
    End Sub

    Private Shared Iterator Function Todos(Pai As Control) As IEnumerable(Of Control)
        For Each Filho As Control In Pai.Controls
            Yield Filho
            For Each Neto In Todos(Filho)
                Yield Neto
            Next
        Next
    End Function
End Class
