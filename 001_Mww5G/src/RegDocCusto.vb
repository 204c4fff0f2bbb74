' Declares the designer-side half of a Windows Forms dialog: the control fields it wires to
' events, a Dispose override that releases its component container, and a few fields of shared and
' per-instance state. Dispose frees the designer's components container first and then hands off
' to the base form. The Shared fields are held by the class itself, so every open instance of the
' dialog reads and writes the same values. Reg, TotalReg and RegFornecedor belong to each instance
' separately.
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegDocCusto
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is True only for an explicit Dispose call, not for finalization, so
        ' managed components are touched only on that path. The Nothing check covers forms that
        ' never created a components container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, including when components is Nothing, so the form's
        ' controls and window handle are still released.
        MyBase.Dispose(disposing)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls Friend WithEvents lets Handles clauses in the other half of this
    ''' partial class attach event handlers. Assigning a new control to one of these fields moves
    ''' those handlers onto the new control.
    ''' </summary>
    Friend WithEvents TipoDocumento As System.Windows.Forms.Button
    Friend WithEvents CodTipoDocumento As System.Windows.Forms.TextBox
    Friend WithEvents LBRef02 As System.Windows.Forms.Label
    Friend WithEvents Ref02 As System.Windows.Forms.TextBox
    Friend WithEvents LBRef01 As System.Windows.Forms.Label
    Friend WithEvents Ref01 As System.Windows.Forms.TextBox
    Friend WithEvents CodFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Friend WithEvents LBRefDocumento As System.Windows.Forms.Label
    Friend WithEvents RefDocumento As System.Windows.Forms.TextBox
    Friend WithEvents LBValorTotal As System.Windows.Forms.Label
    Friend WithEvents LBDscDocumento As System.Windows.Forms.Label
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBValor As System.Windows.Forms.Label
    Friend WithEvents Valor As System.Windows.Forms.TextBox
    Friend WithEvents LBValorIVA As System.Windows.Forms.Label
    Friend WithEvents LBImputado As System.Windows.Forms.Label
    Friend WithEvents ValorImputado As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents CMListagem As ContextMenuStrip
    Friend WithEvents IncluirMenuItem As ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As ToolStripMenuItem
    Friend WithEvents Registo As Label
    Friend WithEvents MoveLast As Button
    Friend WithEvents MovePrevious As Button
    Friend WithEvents MoveNext As Button
    Friend WithEvents MoveFirst As Button
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents Imputado As System.Windows.Forms.Label
    Friend WithEvents LBImputar As System.Windows.Forms.Label
    Friend WithEvents ValorImputar As System.Windows.Forms.Label
    Friend WithEvents LBEstadoDoc As Label
    Friend WithEvents EstadoDoc As Label
    Friend WithEvents CBValorFixo As CheckBox
    Friend WithEvents LB3 As Label
    Friend WithEvents CMRegistos As ContextMenuStrip
    Friend WithEvents Abrir As Button
    Friend WithEvents Novo As Button
    Friend WithEvents Excluir As Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents RegAbastecimento As ToolStripMenuItem
    Friend WithEvents RegAbastecimentoMenuItem As ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As ToolStripSeparator
    Friend WithEvents RegMaoObraMenuItem As ToolStripMenuItem
    Friend WithEvents RegArtigoMenuItem As ToolStripMenuItem
    Friend WithEvents RegOutrosMenuItem As ToolStripMenuItem
    Friend WithEvents Sep1 As ToolStripSeparator
    Friend WithEvents RegMaoObra As ToolStripMenuItem
    Friend WithEvents RegArtigo As ToolStripMenuItem
    Friend WithEvents RegOutros As ToolStripMenuItem
    Friend WithEvents ValorTotal As TextBox
    Friend WithEvents ValorIVA As TextBox
    Friend WithEvents LB1 As Label
    Friend WithEvents GBEstado As GroupBox
    Friend WithEvents Imputar As Label
    Friend WithEvents LB2 As Label
    Friend WithEvents GBValor As GroupBox
    Friend WithEvents GBIVA As GroupBox
    Friend WithEvents LVIVA As WindowsControl.ListViewMWW
    Friend WithEvents ImageList As ImageList
    Friend WithEvents Encomenda As System.Windows.Forms.Button
    Friend WithEvents Repetir As System.Windows.Forms.Button
    Friend WithEvents RepetirMenuItem As ToolStripMenuItem
    Friend WithEvents CBEncomenda As ComboBox
    Friend WithEvents LimparEncomenda As Label
    Friend WithEvents TBDocCusto As TabControl
    Friend WithEvents TBItensCusto As TabPage
    Friend WithEvents TBDocumentos As TabPage
    Friend WithEvents GBItensCusto As GroupBox
    Friend WithEvents GBDocumentos As GroupBox
    Friend WithEvents CMDocumentos As ContextMenuStrip
    Friend WithEvents IncluirDocumentoMenuItem As ToolStripMenuItem
    Friend WithEvents AbrirDocumentoMenuItem As ToolStripMenuItem
    Friend WithEvents ExcluirDocumentoMenuItem As ToolStripMenuItem
    Friend WithEvents ExcluirDocumento As Button
    Friend WithEvents IncluirDocumento As Button
    Friend WithEvents AbrirDocumento As Button
    Friend WithEvents CBVistoPorTodos As CheckBox

    ''' <summary>
    ''' Because this field is Shared, every instance of the form uses one value, and code outside
    ''' the form can reach it. It stays Nothing until some code assigns it.
    ''' </summary>
    Public Shared ListView As ListView

    ''' <summary>
    ''' Being Shared, the flag starts False once per application run, not once per form. A True set
    ''' by one instance stays visible to later instances until code resets it.
    ''' </summary>
    Public Shared RegAlterado As Boolean = False

    ''' <summary>
    ''' The list is created once, when the type is initialized, and all instances share that one
    ''' object. Entries added through any form remain after it closes unless they are removed.
    ''' </summary>
    Public Shared UtilizadorNormaMateriais As New List(Of Functions.MestreArtigos)

    ''' <summary>
    ''' Unlike the Shared fields above, these integers belong to each form instance and start at
    ''' zero.
    ''' </summary>
    Private Reg As Integer
    Private TotalReg As Integer

    ''' <summary>
    ''' Each instance holds its own reference, which is Nothing until assigned.
    ''' </summary>
    Private RegFornecedor As Functions.Fornecedor

End Class
