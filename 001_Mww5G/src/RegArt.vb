' Declares the designer half of the RegArt form: its child controls, a set of ObsaRen service
' objects and the fields that hold the record being edited. Each service object is created in a
' field initializer with Produto set from Principal.Produto, so all of them exist before the
' constructor body runs. The constructor then builds the controls through InitializeComponent.
' Dispose releases the components container before handing off to the base form.
Imports System.ComponentModel
Imports WindowsControl

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class RegArt
    Inherits System.Windows.Forms.Form

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls, and Friend lets code in the same
    ''' assembly reach them.
    ''' </summary>
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents GBArtigo As System.Windows.Forms.GroupBox
    Friend WithEvents GB2 As System.Windows.Forms.GroupBox
    Friend WithEvents Observacoes As System.Windows.Forms.TextBox
    Friend WithEvents CenCusto As WindowsControl.UserButtons.SplitButton
    Friend WithEvents CMEntidade As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CenCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClienteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OPSaidaArmazem As System.Windows.Forms.RadioButton
    Friend WithEvents OPAplDirecta As System.Windows.Forms.RadioButton
    Friend WithEvents Armazem As System.Windows.Forms.Button
    Friend WithEvents CodArmazem As System.Windows.Forms.TextBox
    Friend WithEvents Funcionario As System.Windows.Forms.Button
    Friend WithEvents CodFuncionario As System.Windows.Forms.TextBox
    Friend WithEvents Hora As WindowsControl.TimeControl
    Friend WithEvents LBRef02 As System.Windows.Forms.Label
    Friend WithEvents LBRef01 As System.Windows.Forms.Label
    Friend WithEvents Ref02 As System.Windows.Forms.TextBox
    Friend WithEvents Ref01 As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents LBLote As System.Windows.Forms.Label
    Friend WithEvents Lote As System.Windows.Forms.Button
    Friend WithEvents CodLote As System.Windows.Forms.TextBox
    Friend WithEvents ToolTipLote As System.Windows.Forms.ToolTip
    Friend WithEvents LBMoedaUnitario As System.Windows.Forms.Label
    Friend WithEvents LBMoedaTotal As System.Windows.Forms.Label
    Friend WithEvents LBEstadoOT As System.Windows.Forms.Label
    Friend WithEvents EstadoOT As System.Windows.Forms.Label
    Friend WithEvents LBPedArmazem As Label
    Friend WithEvents PedArmazem As Label
    Friend WithEvents TBDocumentos As TabPage
    Friend WithEvents GBDocumentos As GroupBox
    Friend WithEvents ExcluirDocumento As Button
    Friend WithEvents AbrirDocumento As Button
    Friend WithEvents IncluirDocumento As Button
    Friend WithEvents LVDocumentos As WindowsControl.ListViewMWW
    Friend WithEvents CMDocumentos As ContextMenuStrip
    Friend WithEvents IncluirDocumentoMenuItem As ToolStripMenuItem
    Friend WithEvents AbrirDocumentoMenuItem As ToolStripMenuItem
    Friend WithEvents ExcluirDocumentoMenuItem As ToolStripMenuItem
    Friend WithEvents ToolTipDoc As ToolTip

    ''' <summary>
    ''' ReadOnly fixes only the reference; each object's state can still change. Produto is copied
    ''' from Principal.Produto once, when the form is constructed.
    ''' </summary>
    Private ReadOnly Encomendas As New ObsaRen.Encomendas With {.Produto = Principal.Produto}
    Private ReadOnly Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New ObsaRen.License With {.Produto = Principal.Produto}
    Private ReadOnly Materiais As New ObsaRen.Materiais With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}

    Private Alterar As Boolean = True
    Private MateriaisParam As New ObsaRen.MateriaisParam
    ''' <summary>
    ''' All three are Integer and start at 0, since no initializer is given.
    ''' </summary>
    Private NClasse, NFamilia, NSubFamilia As Integer
    Private Reg, TotalReg As Integer
    ''' <summary>
    ''' Starts as Keys.None, the Keys default.
    ''' </summary>
    Private Key As Keys
    Private ControlFocus As String = String.Empty

    Private ReadOnly CSDocumentos As New ObsaRen.ListViewSorter
    ''' <summary>
    ''' The reference is ReadOnly, but the list's contents can still be added to or cleared.
    ''' </summary>
    Private ReadOnly Documentos As New List(Of Integer)
    Private Ficheiros As New ObsaRen.Ficheiro

    ''' <summary>
    ''' Integer codes here start at -1 and string codes at String.Empty, not at their type defaults.
    ''' </summary>
    Private CodDocumentoCusto As String = String.Empty
    Private CodDocCustoEncomenda As Integer = -1
    Private CodIntDocCustoBD As String = String.Empty
    Private CodIntMovimento As Integer = -1
    Private CodReg As Integer = -1
    Private DocCustoArquivado As Boolean = False
    Private ItemArtigo As Integer = -1
    Private Moeda As String = String.Empty
    Private QuantPedRequisitada As Double = 0
    Private QuantSaidaArmazem As Double = 0
    Private RegArmazem As New ObsaRen.Parametros.Armazem
    ''' <summary>
    ''' Declared without New, unlike RegArmazem or RegFuncionario, so no instance is created here.
    ''' </summary>
    Private RegArtigo As ObsaRen.Functions.Artigo
    Private ReadOnly RegArtigoEncomenda As New ObsaRen.Functions.ArtigoEncomenda
    Private RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Private RegCliente As ObsaRen.Functions.Cliente
    Private RegFornecedor As ObsaRen.Functions.Fornecedor
    Private RegFuncionario As New ObsaRen.Parametros.Funcionario
    Private RegLote As ObsaRen.Functions.Lote
    Private ReadOnly RegMoeda As New ObsaRen.Parametros.Moeda
    Private RegObjecto As ObsaRen.Functions.Objecto
    Private RegOT1 As ObsaRen.Functions.OT1
    Private RegRubrica As New ObsaRen.Parametros.Rubrica
    Private RegTipoDocumento As New ObsaRen.Parametros.TipoDocumento

    ''' <summary>
    ''' Public, so code holding a form instance can read or set these fields directly.
    ''' </summary>
    Public CodIntDocCusto As String = String.Empty
    Public CodIntEncomenda As Integer = -1
    Public CodIntPedidoMat As Integer = -1
    Public CodIntPedidoMatArt As Integer = -1
    Public CodSistema As String = String.Empty
    Public RegBloqueado As Boolean = False
    ''' <summary>
    ''' Private, unlike RegBloqueado, so only this class can change it.
    ''' </summary>
    Private RegBloqueadoLogin As Boolean = False
    ''' <summary>
    ''' Has no initializer and so starts at 0.
    ''' </summary>
    Public ValorDocumento As Double

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The debugger steps over code marked this way when only user code is being debugged.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is True, the call came through Dispose, and only then are managed
        ' components released. The Nothing check covers a form that never created a components
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs whether or not the managed cleanup ran, so the base form always releases its own
        ' resources.
        MyBase.Dispose(disposing)
    End Sub
End Class
