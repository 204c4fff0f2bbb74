' Part of a Windows Forms form: controls declared WithEvents, five ObsaRen helper objects that
' each take the same Produto value from Principal, and private state fields. The constructor
' builds the controls, and Dispose releases the designer's component container before the base
' form.
Imports ObsaRen
Imports GalteTra

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegEncArt
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets the form's handlers bind to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
    Friend WithEvents CodOT As System.Windows.Forms.TextBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents TBObservacoes As System.Windows.Forms.TabPage
    Friend WithEvents GBObservacoes As System.Windows.Forms.GroupBox
    Friend WithEvents Observacoes As System.Windows.Forms.TextBox

    ''' <summary>
    ''' These initializers run when New is called, before InitializeComponent, so Principal.Produto
    ''' is read once, when the form is created.
    ''' </summary>
    Private ReadOnly Encomendas As New ObsaRen.Encomendas With {.Produto = Principal.Produto}
    Private ReadOnly Funcoes As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New ObsaRen.License With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}

    Private Alterar As Boolean = True
    Private Idioma As Integer = 2
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    Private MateriaisParam As New ObsaRen.MateriaisParam

    ''' <summary>
    ''' Reg and TotalReg start at zero, with Key and ControlFocus set to none and empty.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    Private Key As Keys = Keys.None
    Private ControlFocus As String = String.Empty

    Private RegArmazem As New ObsaRen.Parametros.Armazem
    Private RegArtigo As ObsaRen.Functions.Artigo = Nothing
    Private RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Private RegCliente As ObsaRen.Functions.Cliente = Nothing
    Private RegObjecto As ObsaRen.Functions.Objecto = Nothing
    Private RegOT As ObsaRen.Functions.OT1 = Nothing
    Private RegRubricaEntrada As New ObsaRen.Parametros.Rubrica
    Private RegRubricaSaida As New ObsaRen.Parametros.Rubrica

    Private CodIntPedido As Integer = 0
    Private CodIntPedidoArtigo As Integer = 0
    Private CodSistema As String = String.Empty

    ''' <summary>
    ''' Public, so callers can set or read them directly.
    ''' </summary>
    Public CodIntEncomenda As Integer
    Public DscEncomenda As String

    Public RegBloqueado As Boolean
    Private RegBloqueadoLogin As Boolean = False

    ''' <summary>
    ''' The controls declared above remain Nothing until InitializeComponent creates them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit dispose and only when the container
            ' exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
