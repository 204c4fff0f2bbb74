' Windows Forms window whose designer-generated half declares the controls and the working state
' of the form. The constructor builds the controls through InitializeComponent, and the field
' initializers run before that call. The helper objects share the product value read from
' Principal.Produto. Dispose releases the components container and then defers to the base form.
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegOutro
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers bind to these controls through Handles clauses, and rebinds
    ''' them whenever a field is reassigned.
    ''' </summary>
    Friend WithEvents Observações As System.Windows.Forms.TextBox
    Friend WithEvents CenCusto As WindowsControl.UserButtons.SplitButton
    Friend WithEvents CMEntidade As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CenCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClienteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LBRef02 As System.Windows.Forms.Label
    Friend WithEvents LBRef01 As System.Windows.Forms.Label
    Friend WithEvents Ref02 As System.Windows.Forms.TextBox
    Friend WithEvents Ref01 As System.Windows.Forms.TextBox
    Friend WithEvents LBMoedaCusto As System.Windows.Forms.Label
    Friend WithEvents LBMoedaTotal As System.Windows.Forms.Label
    Friend WithEvents LBEstadoOT As System.Windows.Forms.Label
    Friend WithEvents EstadoOT As System.Windows.Forms.Label
    Friend WithEvents TBDocumentos As System.Windows.Forms.TabPage
    Friend WithEvents GBDocumentos As System.Windows.Forms.GroupBox
    Friend WithEvents ExcluirDocumento As System.Windows.Forms.Button
    Friend WithEvents AbrirDocumento As System.Windows.Forms.Button
    Friend WithEvents IncluirDocumento As System.Windows.Forms.Button
    Friend WithEvents LVDocumentos As WindowsControl.ListViewMWW
    Friend WithEvents CMDocumentos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirDocumentoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirDocumentoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirDocumentoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip

    Private Alterar As Boolean = True
    Private AlterarTexto As Boolean = True
    ''' <summary>
    ''' Each helper gets Produto when the form instance is created, so Principal.Produto must
    ''' already hold its value at that moment.
    ''' </summary>
    Private Encomendas As New ObsaRen.Encomendas With {.Produto = Principal.Produto}
    Private Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private Licenciamento As New ObsaRen.License With {.Produto = Principal.Produto}
    Private Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
    Private Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    Private Reg As Int32 = 0
    Private TotalReg As Int32 = 0
    ''' <summary>
    ''' Key is a keyword in Visual Basic, so the brackets are needed to use it as a field name.
    ''' </summary>
    Private [Key] As Keys = Keys.None
    Private ControlFocus As String = String.Empty
    Private CSDocumentos As New ObsaRen.ListViewSorter
    Private Documentos As New List(Of Int32)
    Private Ficheiros As New ObsaRen.Ficheiro
    Private CodDocumentoCusto As String = String.Empty
    ''' <summary>
    ''' These codes start at -1, unlike Reg and TotalReg, which start at 0.
    ''' </summary>
    Private CodDocCustoEncomenda As Int32 = -1
    Private CodIntDocCustoBD As String = String.Empty
    Private CodReg As Int32 = -1
    Private CodRegistoBD As Int32 = -1
    Private DocCustoArquivado As Boolean = False
    Private Moeda As String = String.Empty
    Private RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    ''' <summary>
    ''' These records are declared without New, so they stay Nothing until assigned, and any code
    ''' reading their members must check for that first.
    ''' </summary>
    Private RegCliente As ObsaRen.Functions.Cliente
    Private RegFornecedor As ObsaRen.Functions.Fornecedor
    Private RegMoeda As New ObsaRen.Parametros.Moeda
    Private RegObjecto As ObsaRen.Functions.Objecto
    Private RegOT1 As ObsaRen.Functions.OT1
    Private RegRubrica As New ObsaRen.Parametros.Rubrica
    Private RegTipoDocumento As New ObsaRen.Parametros.TipoDocumento
    ''' <summary>
    ''' These fields are public, so code outside the form can set or read them directly on the
    ''' instance.
    ''' </summary>
    Public CodIntDocCusto As String = String.Empty
    Public CodIntEncomenda As Int32 = -1
    Public CodSistema As String = String.Empty
    Public RegBloqueado As Boolean = False
    Public ValorDocumento As Double = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is Nothing when the designer added no container-based components, so the
        ' check avoids a NullReferenceException; when disposing is False, managed objects are left
        ' alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both cases so the form's own resources are still released.
        MyBase.Dispose(disposing)
    End Sub

End Class
