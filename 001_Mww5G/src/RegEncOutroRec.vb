' Declares the designer-owned part of a Windows Forms form, with its disposal, its controls and
' its form-level state. The controls cover a context menu with cost-centre and client items, two
' reference boxes, currency labels and an OT state label. The fields hold a record position and
' count, the selected lookup records, cost-document codes and flags, plus public values the
' constructor never sets.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegEncOutroRec
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if disposing the designer components throws.
        Try
            ' Components are released only on an explicit Dispose, because disposing is False when
            ' called from the finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CMEntidade As ContextMenuStrip
    Friend WithEvents CenCustoMenuItem As ToolStripMenuItem
    Friend WithEvents ClienteMenuItem As ToolStripMenuItem
    Friend WithEvents LBRef02 As Label
    Friend WithEvents LBRef01 As Label
    Friend WithEvents Ref02 As TextBox
    Friend WithEvents Ref01 As TextBox
    Friend WithEvents LBMoedaTotal As Label
    Friend WithEvents LBMoeda As Label
    Friend WithEvents LBEstadoOT As Label
    Friend WithEvents EstadoOT As Label

#Region "Variaveis Globais"
    Private Alterar As Boolean = True
    Private DS As DataSet = New DataSet
    ''' <summary>
    ''' Each helper object copies Principal.Produto when the form is created, so that value must
    ''' already be set before New is called.
    ''' </summary>
    Private Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private Licenciamento As New ObsaRen.License With {.Produto = Principal.Produto}
    Private Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
    Private Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    Private Key As Keys = Keys.None
    Private ControlFocus As String = String.Empty
    Private CodDocumentoCusto As String = String.Empty
    Private CodIntDocCusto As String = String.Empty
    Private CodIntDocCustoBD As String = String.Empty
    Private CodIntCadap As Integer = -1
    Private CodSistema As String = String.Empty
    Private CstOutro As Double = 0
    Private DocCustoArquivado As Boolean = False
    Private EncomendaAlterarCusto As Boolean = False
    Private RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Private RegCliente As ObsaRen.Functions.Cliente
    Private RegFornecedor As ObsaRen.Functions.Fornecedor
    Private RegMoeda As New ObsaRen.Parametros.Moeda
    Private RegObjecto As ObsaRen.Functions.Objecto
    Private RegOT1 As ObsaRen.Functions.OT1
    Private RegRubrica As ObsaRen.Parametros.Rubrica = New ObsaRen.Parametros.Rubrica
    Private RegTipoDocumento As New ObsaRen.Parametros.TipoDocumento
    ''' <summary>
    ''' The constructor leaves these public fields unset, so any code that reads them must assign
    ''' them after New.
    ''' </summary>
    Public CodEncOutro As String
    Public CodIntEncomenda As Integer
    Public CodIntFornecedor As String
    Public DscEncomenda As String
    Public RegBloqueado As Boolean = False

#End Region 'Variaveis Globais'

    ''' <summary>
    ''' Field initializers, including the four helper objects, run before InitializeComponent is
    ''' called.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
