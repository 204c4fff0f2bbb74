Imports System.Data.Common
Imports ObsaRen.SerializeDeserialize
Imports WindowsControl
Imports ObsaRen

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegMO
    Inherits System.Windows.Forms.Form

    '#################################################################################
    '#   Criação de Variáveis Universais de Uso Obrigatório para registos Standard   #
    '#################################################################################
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Field initializers run when the form is constructed, before InitializeComponent, so
    ''' Principal.Produto must already be set by then. Each helper keeps the value it had at that
    ''' moment and does not see a later change.
    ''' </summary>
    Private Funções As New Functions With {.Produto = Principal.Produto}
    Private Licenciamento As New License With {.Produto = Principal.Produto}
    Private Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    Private Parametros As New Parametros With {.Produto = Principal.Produto}
    Private Trabalhos As New Trabalhos With {.Produto = Principal.Produto}
    Private Reg As Integer = 0                           'Registo Actual
    Private TotalReg As Integer = 0                      'Número total de registos
    Private Key As Keys = Keys.None
    Private ControlFocus As String = String.Empty
    Public CodIntDocCusto As String = String.Empty       'codigo que identifica o registo na base de dados
    Public CodSistema As String = String.Empty           'codigo que identifica o registo na base de dados
    Public RegBloqueado As Boolean = False               'indica que o registo que é para consultar e' historico.
    '#############################################################
    '#      Variáveis Globais para Uso no principio de código.   #
    '#############################################################

    Private CSDocumentos As New ListViewSorter
    Private Documentos As New List(Of Integer)

    Private Ficheiros As New Ficheiro
    Private CodDocumentoCusto As String = String.Empty   'Vai buscar o código do documento
    Private CodIntDocCustoBD As String = String.Empty    'Vai buscar o código interno
    Private CodReg As Integer = -1
    Private DocCustoArquivado As Boolean = False
    ''' <summary>
    ''' Declared without New, so the same rule applies: Nothing or default values until the working
    ''' period is assigned.
    ''' </summary>
    Private Horário As Functions.PeriodoTrabalho         'Horário de trabalho - Nº de Horas de trabalho e inicio e fim do mesmo
    Private Moeda As String = String.Empty               'Moeda escudos ou euros.

    Private RegCentroCusto As New Parametros.CentroCusto
    ''' <summary>
    ''' These records are declared without New, unlike the Parametros records around them. Until
    ''' they are assigned, they hold Nothing if they are reference types, or default values if they
    ''' are structures.
    ''' </summary>
    Private RegCliente As Functions.Cliente
    Private RegFornecedor As Functions.Fornecedor
    Private RegFuncionario As New Parametros.Funcionario
    Private RegMoeda As New Parametros.Moeda
    Private RegObjecto As Functions.Objecto
    Private RegOT1 As Functions.OT1

    Private RegRubrica As New Parametros.Rubrica
    Public OTBloqueada As Boolean = False
    Public OTTDM As Double = 0
    Public ValorDocumento As Double
    Private RegTipoDocumento As New Parametros.TipoDocumento

    ''' <summary>
    ''' The controls below are Nothing until InitializeComponent has run, so no code in the
    ''' constructor may use them before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer created no container-owned components. When
        ' disposing is False the call comes from the finalizer, and other managed objects must not
        ' be touched then.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs in both cases so the base form still releases its window handle and its child
        ' controls.
        MyBase.Dispose(disposing)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CodFuncionario As System.Windows.Forms.TextBox
    Friend WithEvents MobHH As System.Windows.Forms.TextBox
    Friend WithEvents CenCusto As WindowsControl.UserButtons.SplitButton
    Friend WithEvents CMEntidade As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CenCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClienteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HoraFim As WindowsControl.TimeControl
    Friend WithEvents HoraInicio As WindowsControl.TimeControl
    Friend WithEvents LBRef02 As System.Windows.Forms.Label
    Friend WithEvents LBRef01 As System.Windows.Forms.Label
    Friend WithEvents Ref02 As System.Windows.Forms.TextBox
    Friend WithEvents Ref01 As System.Windows.Forms.TextBox
    Friend WithEvents LBMoedaTotal As System.Windows.Forms.Label
    Friend WithEvents LBMoedaHH As System.Windows.Forms.Label
    Friend WithEvents LBEstadoOT As System.Windows.Forms.Label
    Friend WithEvents EstadoOT As System.Windows.Forms.Label
    Friend WithEvents TBDocumentos As System.Windows.Forms.TabPage
    Friend WithEvents GBDocumentos As System.Windows.Forms.GroupBox
    Friend WithEvents LVDocumentos As WindowsControl.ListViewMWW
    Friend WithEvents CMDocumentos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirDocumentoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirDocumentoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirDocumentoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirDocumento As System.Windows.Forms.Button
    Friend WithEvents AbrirDocumento As System.Windows.Forms.Button
    Friend WithEvents IncluirDocumento As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip

End Class
