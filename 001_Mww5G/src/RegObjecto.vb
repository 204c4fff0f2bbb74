' Holds part of a Windows Forms form: note-handling buttons and a menu item, plus private fields
' for a tree node and several Functions records.
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegObjecto
    Inherits System.Windows.Forms.Form

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause for these controls be attached whenever the
    ''' field is assigned.
    ''' </summary>
    Friend WithEvents ExcluirNota As System.Windows.Forms.Button
    Friend WithEvents CMNotaSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AbrirNotaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirNota As System.Windows.Forms.Button

    'Propriedades Para o programa

    'Criação do parâmetro MateriaisParam

    Private Node As TreeNode

    Private RegCliente As Functions.Cliente
    Private RegCombustivel As Functions.Artigo
    Private RegFornecedor As Functions.Fornecedor
    ''' <summary>
    ''' Three Fornecedor fields let separate supplier records be held at once.
    ''' </summary>
    Private RegFornecedorGarantia As Functions.Fornecedor
    Private RegFornecedorManutenção As Functions.Fornecedor
    Private RegObjContador As Functions.Objecto
    Private RegObjPai As Functions.Objecto

End Class
