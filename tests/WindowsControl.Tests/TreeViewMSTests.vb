''' <summary>
''' Checks TreeViewMS selection, with the modifier keys supplied by the test through the overridden
''' Modificadores property, set via Teclas. Reading the form and tree handles creates them, so the
''' native tree exists when SelectedNode is assigned. With MultiSelect on, a plain selection starts
''' the set over, and Ctrl adds a node or removes one that is already selected. With MultiSelect
''' off, Ctrl still leaves only the one node selected.
''' </summary>
Public Class TreeViewMSTests

    Private Class ArvoreTeste
        Inherits WindowsControl.TreeViewMS

        Public Teclas As Keys

        Protected Overrides ReadOnly Property Modificadores As Keys
            Get
                Return Teclas
            End Get
        End Property
    End Class

    <Fact>
    Public Sub MultiSelect_CtrlJuntaETiraNos_CliqueSimplesRecomeca()
        Using Formulario As New Form
            Dim Arvore As New ArvoreTeste With {.MultiSelect = True}
            Formulario.Controls.Add(Arvore)
            Dim A = Arvore.Nodes.Add("A"), B = Arvore.Nodes.Add("B"), C = Arvore.Nodes.Add("C")
            Assert.NotEqual(IntPtr.Zero, Formulario.Handle)
            Assert.NotEqual(IntPtr.Zero, Arvore.Handle)

            Arvore.SelectedNode = A
            Assert.Equal({A}, Arvore.SelectedNodes.Cast(Of TreeNode))

            Arvore.Teclas = Keys.Control
            Arvore.SelectedNode = C
            Assert.Equal({A, C}, Arvore.SelectedNodes.Cast(Of TreeNode))
            Arvore.SelectedNode = A
            Assert.Equal({C}, Arvore.SelectedNodes.Cast(Of TreeNode))

            Arvore.Teclas = Keys.None
            Arvore.SelectedNode = B
            Assert.Equal({B}, Arvore.SelectedNodes.Cast(Of TreeNode))

            ' Without MultiSelect, Ctrl selects one node only.
            Arvore.MultiSelect = False
            Arvore.Teclas = Keys.Control
            Arvore.SelectedNode = C
            Assert.Equal({C}, Arvore.SelectedNodes.Cast(Of TreeNode))
        End Using
    End Sub

End Class
