' Declares the controls, helper objects and state of a Windows Forms window, and supplies its
' constructor and disposal. Field initializers run first, then the constructor calls
' InitializeComponent to build the controls. Dispose then releases the component container before
' handing off to the base Form.
Imports ObsaRen
Imports WindowsControl
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegAbast
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CenCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClienteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Hora As WindowsControl.TimeControl
    Friend WithEvents Operador As System.Windows.Forms.Button
    Friend WithEvents CodOperador As System.Windows.Forms.TextBox
    Friend WithEvents Artigo As System.Windows.Forms.Button
    Friend WithEvents CodArtigo As System.Windows.Forms.TextBox
    Friend WithEvents Armazem As System.Windows.Forms.Button
    Friend WithEvents CodArmazem As System.Windows.Forms.TextBox
    Friend WithEvents OPSaidaArmazem As System.Windows.Forms.RadioButton
    Friend WithEvents OPAplDirecta As System.Windows.Forms.RadioButton
    Friend WithEvents LBRegParcial As System.Windows.Forms.Label
    Friend WithEvents RegParcial As System.Windows.Forms.TextBox
    Friend WithEvents RegTotal As System.Windows.Forms.Label
    Friend WithEvents LBRef02 As System.Windows.Forms.Label
    Friend WithEvents LBRef01 As System.Windows.Forms.Label
    Friend WithEvents Ref02 As System.Windows.Forms.TextBox
    Friend WithEvents Ref01 As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents LBLote As System.Windows.Forms.Label
    Friend WithEvents Lote As System.Windows.Forms.Button
    Friend WithEvents CodLote As System.Windows.Forms.TextBox
    Friend WithEvents ToolTipLote As System.Windows.Forms.ToolTip
    Friend WithEvents LBMoedaTotal As System.Windows.Forms.Label
    Friend WithEvents LBMoedaUnitario As System.Windows.Forms.Label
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
    ''' Each helper is built while the form is constructed, with Produto copied from
    ''' Principal.Produto at that moment. Principal.Produto must therefore already be usable before
    ''' any instance of this form is created.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Indicadores As New Indicadores With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New ObsaRen.License With {.Produto = Principal.Produto}
    Private ReadOnly Parque As New Parque With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Alterar starts as True for each new instance.
    ''' </summary>
    Private Alterar As Boolean = True
    Private MateriaisParam As New MateriaisParam()
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' The four RegAnt fields start at zero for each new form instance.
    ''' </summary>
    Private RegAntContador As Double = 0
    Private RegAntInicial As Double = 0
    Private RegAntParcial As Double = 0
    Private RegAntTotal As Double = 0

    ''' <summary>
    ''' These three start at Double.MaxValue rather than zero. Every finite Double compares less
    ''' than or equal to that starting value.
    ''' </summary>
    Private RegFContador As Double = Double.MaxValue
    Private RegFInicial As Double = Double.MaxValue
    Private RegFParcial As Double = Double.MaxValue

    ''' <summary>
    ''' ReadOnly fixes only which sorter and list these fields refer to. Items can still be added to
    ''' or removed from Documentos.
    ''' </summary>
    Private ReadOnly CSDocumentos As New ListViewSorter
    Private ReadOnly Documentos As New List(Of Integer)
    Private Ficheiros As New Ficheiro

    Private CodDocumentoCusto As String = String.Empty
    Private CodIntDocCustoBD As String = String.Empty
    ''' <summary>
    ''' CodIntMovimento and CodReg start at -1 rather than the Integer default of 0.
    ''' </summary>
    Private CodIntMovimento As Integer = -1
    Private CodReg As Integer = -1
    Private DocCustoArquivado As Boolean = False
    Private Moeda As String = String.Empty
    Private QuantSaidaArmazem As Double = 0
    Private ReadOnly RegAnterior As Double
    Private RegArmazem As New Parametros.Armazem
    ''' <summary>
    ''' These Functions-typed fields have no New, unlike the Parametros fields around them. Each
    ''' holds its type's default until something assigns it.
    ''' </summary>
    Private RegArtigo As Functions.Artigo
    Private RegCentroCusto As New Parametros.CentroCusto
    Private RegCliente As Functions.Cliente
    Private RegFornecedor As Functions.Fornecedor
    Private RegFuncionario As New Parametros.Funcionario
    Private RegLote As Functions.Lote
    Private ReadOnly RegMoeda As New Parametros.Moeda
    Private RegObjecto As Functions.Objecto
    Private RegRubrica As New Parametros.Rubrica
    Private RegTipoDocumento As New Parametros.TipoDocumento
    'Variáveis públicas
    Public CodIntDocCusto As String = String.Empty
    Public ValorDocumento As Double

    ''' <summary>
    ''' Instance field initializers have already run when this body starts, so the helper objects
    ''' exist before InitializeComponent creates the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose (disposing True), not from
        ' finalization. The Nothing check skips the call when the container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Form's Dispose runs on every path, whether or not the container was released
        ' above.
        MyBase.Dispose(disposing)
    End Sub
End Class
