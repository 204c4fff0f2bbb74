' Fields for a designer-generated Windows Forms partial class: a component container, a tree node,
' and Functions record references that the class's other parts share.
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegEquipamento
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Private Node As TreeNode

    Private RegCliente As Functions.Cliente

    Private RegCombustivel As Functions.Artigo

    Private RegFornecedor As Functions.Fornecedor

    ''' <summary>
    ''' RegFornecedorGarantia and RegFornecedorManutencao are separate from RegFornecedor, so three
    ''' Fornecedor records can be held at once.
    ''' </summary>
    Private RegFornecedorGarantia As Functions.Fornecedor

    Private RegFornecedorManutencao As Functions.Fornecedor
    Private RegObjContador As Functions.Objecto
    Private RegObjPai As Functions.Objecto

End Class
