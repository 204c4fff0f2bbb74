' Defines the report form for work requests as a Windows Forms form. It keeps the filter controls,
' a set of helper objects, the selected lookup records and the report state together in one place.
' Each control is declared WithEvents, so event handlers can bind to it through Handles clauses.
' The constructor runs InitializeComponent before anything else. Dispose frees the component
' container before handing off to the base form.
Imports WindowsControl
Imports ObsaRen.Parametros
Imports ObsaRen.Functions
Imports ObsaRen.Properties
Imports ObsaRen
Imports ObsaRen.ExtensionsAndDataSetExtension
Imports GalteTra.DataSource
''''<summary>
''''Form Relatório de Pedidos de Trabalho
''''</summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component container throws.
        Try
            ' Components are released only on an explicit Dispose (disposing True), not on the
            ' finalizer path.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Three radio buttons each sit beside a combobox with the same suffix: OpOT with CBOT, OpHoras
    ''' with CBHoras, and OpCustos with CBCustos.
    ''' </summary>
    Friend WithEvents OpOT As System.Windows.Forms.RadioButton
    Friend WithEvents CBPed As System.Windows.Forms.ComboBox
    Friend WithEvents GBFiltro As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Code textboxes come in pairs with buttons that share their name stem, such as CodSistema
    ''' with Sistema. This matches the Reg record fields declared below.
    ''' </summary>
    Friend WithEvents CodTipoObjecto As System.Windows.Forms.TextBox
    Friend WithEvents TipoObjecto As System.Windows.Forms.Button
    Friend WithEvents CodTipoTrabalho As System.Windows.Forms.TextBox
    Friend WithEvents CodSistema As System.Windows.Forms.TextBox
    Friend WithEvents Sistema As System.Windows.Forms.Button
    Friend WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents CMEntidade As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CenCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClienteMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' CenCusto is a split button. The CMEntidade menu offers cost-centre and client items, and the
    ''' form keeps both a RegCentroCusto and a RegCliente record.
    ''' </summary>
    Friend WithEvents CenCusto As WindowsControl.UserButtons.SplitButton
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBDE As System.Windows.Forms.Label
    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents OpHoras As System.Windows.Forms.RadioButton
    Friend WithEvents OpCustos As System.Windows.Forms.RadioButton
    Friend WithEvents CBHoras As System.Windows.Forms.ComboBox
    Friend WithEvents CBCustos As System.Windows.Forms.ComboBox
    Friend WithEvents CBOT As System.Windows.Forms.ComboBox
    Friend WithEvents CBGrafico As System.Windows.Forms.CheckBox
    Friend WithEvents LBAgrupados As System.Windows.Forms.Label
    Friend WithEvents LimparFiltro As System.Windows.Forms.LinkLabel
    ''' <summary>
    ''' There are three level comboboxes, for systems, cost centres and rubrics.
    ''' </summary>
    Friend WithEvents CBNVSistemas As System.Windows.Forms.ComboBox
    Friend WithEvents CBNVCenCusto As System.Windows.Forms.ComboBox
    Friend WithEvents LBNivel As System.Windows.Forms.Label
    Friend WithEvents CBNVRubricas As System.Windows.Forms.ComboBox
    Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents TipoTrabalho As WindowsControl.UserButtons.SplitButton
    Friend WithEvents CMTipoTrabalho As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMTipoManutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTipoTrabMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CodEspecialidade As System.Windows.Forms.TextBox
    Friend WithEvents Especialidade As System.Windows.Forms.Button
    Friend WithEvents CBListaObjectos As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' The helper instances are created once with the form and are never reassigned.
    ''' </summary>
    Private ReadOnly Funções As New ObsaRen.Functions
    Private ReadOnly Parametros As New ObsaRen.Parametros
    Private ReadOnly Propriedades As New ObsaRen.Properties
    ''''<summary>
    ''''Para Evitar loops em alterações de valores
    ''''</summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' DSCenCusto starts as an empty DataSet, like DSRubricas and DSSistemas below.
    ''' </summary>
    Private DSCenCusto As New DataSet
    ''''<summary>
    ''''Data set que guarda a arborescência das rubricas para utilizar nas comboboxes de Nível
    ''''</summary>
    Private DSRubricas As New DataSet
    ''''<summary>
    ''''Data set que guarda a arborescência dos Siistemas para utilizar nas comboboxes de Nível
    ''''</summary>
    Private DSSistemas As New DataSet
    ''' <summary>
    ''' These strings start as String.Empty rather than Nothing. Length checks and concatenation
    ''' therefore work before any filter is built.
    ''' </summary>
    Private Descritivo As String = String.Empty
    Private FiltroRel As String = String.Empty
    Private RegCentroCusto As New CentroCusto
    ''' <summary>
    ''' RegCliente and RegEspecialidade have no New, so they stay Nothing until assigned. The other
    ''' records start as instances.
    ''' </summary>
    Private RegCliente As Cliente
    Private RegEspecialidade As ObsaRen.Functions.Especialidade
    Private RegRubrica As New ObsaRen.Parametros.Rubrica
    Private RegSistema As New ObsaRen.Parametros.Sistema
    Private RegTipoManut As New TipoManut
    Private RegTipoObjecto As New ObsaRen.Parametros.TipoObjecto
    Private RegTipoTrabalho As New ObsaRen.Parametros.TipoTrabalho
    ''' <summary>
    ''' These four codes start at -1 instead of the Integer default of 0, which keeps them distinct
    ''' from a code of zero.
    ''' </summary>
    Private CodIntRelCustos As Integer = -1
    Private CodIntRelHoras As Integer = -1
    Private CodIntRelOT As Integer = -1
    Private CodIntRelPedidos As Integer = -1

    ''' <summary>
    ''' InitializeComponent must run first, before any control field is used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
