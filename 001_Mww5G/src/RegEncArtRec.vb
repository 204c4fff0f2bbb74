' A Windows Forms form class that declares its child controls and the state it works with. Four
' helper objects are built from the same Principal.Produto value. Entity records and counters
' start out empty, zero or -1, and public fields let other code supply values. The constructor
' builds the controls, and Dispose releases the component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegEncArtRec
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods elsewhere in this partial class attach to these controls' events
    ''' through Handles clauses.
    ''' </summary>
    Friend WithEvents CenCusto As WindowsControl.UserButtons.SplitButton
    Friend WithEvents OPEntArmazem As System.Windows.Forms.RadioButton
    Friend WithEvents OPAplDirecta As System.Windows.Forms.RadioButton
    Friend WithEvents Armazem As System.Windows.Forms.Button
    Friend WithEvents CodArmazem As System.Windows.Forms.TextBox
    Friend WithEvents Hora As WindowsControl.TimeControl
    Friend WithEvents RefDocumento As WindowsControl.CoolTextBox
    Friend WithEvents CMEntidade As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CenCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClienteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LBRef02 As System.Windows.Forms.Label
    Friend WithEvents LBRef01 As System.Windows.Forms.Label
    Friend WithEvents Ref02 As System.Windows.Forms.TextBox
    Friend WithEvents Ref01 As System.Windows.Forms.TextBox
    Friend WithEvents LBCodArtigoFornecedor As Label
    Friend WithEvents CodArtigoFornecedor As TextBox
    Friend WithEvents LBLote As Label
    Friend WithEvents Lote As Button
    Friend WithEvents CodLote As TextBox
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents LBMoedaTotal As Label
    Friend WithEvents LBMoedaUnitario As Label
    Friend WithEvents EstadoOT As Label

    ''' <summary>
    ''' Field initializers run before the constructor body calls InitializeComponent. So all four
    ''' helpers take the Produto value that Principal.Produto holds when the form is created.
    ''' </summary>
    Private ReadOnly Funções As New ObsaRen.Functions() With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New ObsaRen.License() With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New ObsaRen.Parametros() With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties() With {.Produto = Principal.Produto}

    Private Alterar As Boolean = True
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0

    Private Key As Keys = System.Windows.Forms.Keys.None
    Private ControlFocus As String = String.Empty
    Private CodDocumentoCusto As String = String.Empty
    Private CodEntrada As String = String.Empty
    Private CodIntDocCusto As String = String.Empty
    Private CodIntDocCustoBD As String = String.Empty
    ''' <summary>
    ''' The integer codes start at -1 rather than 0, while the string codes start empty, so the two
    ''' kinds need different checks.
    ''' </summary>
    Private CodIntCadap As Integer = -1
    Private CodIntEntrada As Integer = -1
    Private CodIntEntradaBD As Integer = -1
    Private CodIntMovimento As Integer = -1
    Private CodItemMovimento As Integer = -1
    Private CodSistema As String = String.Empty
    Private CstUnitario As Double = 0.0
    Private DocCustoArquivado As Boolean = False
    Private EncomendaAlterarCusto As Boolean = False
    Private QtdEncomendar As Double = 0.0
    ''' <summary>
    ''' Only the Parametros records are created here. RegArtigo, RegCliente, RegFornecedor, RegLote,
    ''' RegObjecto and RegOT1 stay Nothing until assigned, so code reading them must allow for
    ''' Nothing.
    ''' </summary>
    Private RegArmazem As New ObsaRen.Parametros.Armazem
    Private RegArtigo As ObsaRen.Functions.Artigo
    Private RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Private RegCliente As ObsaRen.Functions.Cliente
    Private RegFornecedor As ObsaRen.Functions.Fornecedor
    Private RegLote As ObsaRen.Functions.Lote
    ''' <summary>
    ''' ReadOnly fixes only the reference. RegMoeda's members can still change after construction.
    ''' </summary>
    Private ReadOnly RegMoeda As New ObsaRen.Parametros.Moeda
    Private RegObjecto As ObsaRen.Functions.Objecto
    Private RegOT1 As ObsaRen.Functions.OT1
    Private RegRubricaEntrada As New ObsaRen.Parametros.Rubrica
    Private RegRubricaSaida As New ObsaRen.Parametros.Rubrica
    Private RegTipoDocumento As New ObsaRen.Parametros.TipoDocumento

    ''' <summary>
    ''' Being public, these fields can be set from outside the form. Note that CodIntFornecedor is a
    ''' String, unlike the Integer CodIntEncomenda.
    ''' </summary>
    Public CodIntEncomenda As Integer
    Public CodIntFornecedor As String
    Public DscEncomenda As String
    Public EncItmArtigo As Integer
    Public EncCodArtigo As String
    Public RegBloqueado As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base form's Dispose run even if disposing the container throws.
        Try
            ' The container is released only on an explicit Dispose and only if it was created.
            ' The finalizer path passes False, where managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
