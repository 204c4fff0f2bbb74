' Designer-side part of a Windows Forms form that declares its controls, shared lists and working
' state, and releases its component container when disposed. The WithEvents control fields let
' event handlers bind with Handles clauses. The ObsaRen helper objects are built when the form is
' constructed, and each is given the product value read from Principal.Produto. The Shared members
' hold one copy for the whole class rather than one per form, so open instances see the same
' lists, ListViews and change flag.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegPlanManut
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose still runs if disposing the component
        ' container throws.
        Try
            ' The components are released only on an explicit Dispose, when disposing is True, and
            ' only if the container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents TabDocumentos As System.Windows.Forms.TabPage
    Friend WithEvents GBDocumentos As System.Windows.Forms.GroupBox
    Friend WithEvents ExcluirDocumento As System.Windows.Forms.Button
    Friend WithEvents AbrirDocumento As System.Windows.Forms.Button
    Friend WithEvents IncluirDocumento As System.Windows.Forms.Button
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents LBDscTipoObjecto As System.Windows.Forms.Label
    Friend WithEvents DscTipoObjecto As System.Windows.Forms.Label
    Friend WithEvents CodEstrutura As System.Windows.Forms.TextBox
    Friend WithEvents LBEstrutura As System.Windows.Forms.Label
    Friend WithEvents CodTipoObjecto As System.Windows.Forms.TextBox
    Friend WithEvents TipoObjecto As System.Windows.Forms.Button
    Friend WithEvents LBTDM As System.Windows.Forms.Label
    Friend WithEvents CodTipoPrep As System.Windows.Forms.TextBox
    Friend WithEvents TipoPrep As System.Windows.Forms.Button
    Friend WithEvents CBCriticidade As System.Windows.Forms.ComboBox
    Friend WithEvents LBCriticidade As System.Windows.Forms.Label
    Friend WithEvents CBInactivo As System.Windows.Forms.CheckBox
    Friend WithEvents TabFerramentas As System.Windows.Forms.TabPage
    Friend WithEvents GBFerramentas As System.Windows.Forms.GroupBox
    Friend WithEvents ExcluirFerramenta As System.Windows.Forms.Button
    Friend WithEvents AbrirFerramenta As System.Windows.Forms.Button
    Friend WithEvents IncluirFerramenta As System.Windows.Forms.Button
    Friend WithEvents CBTarefaPrevia As System.Windows.Forms.CheckBox
    Friend WithEvents CBTarefaFinal As System.Windows.Forms.CheckBox
    Friend WithEvents VerDocumento As System.Windows.Forms.Button
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Ver As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' These lists are Shared, so their contents stay across form instances until some code clears
    ''' them.
    ''' </summary>
    Public Shared Documentos As New List(Of ObsaRen.URLDoc)
    Public Shared UtilizadorNormaMateriais As New List(Of ObsaRen.Functions.MestreArtigos)
    ''' <summary>
    ''' RegAlterado is also Shared, so one form instance setting it is seen by every other instance.
    ''' </summary>
    Public Shared RegAlterado As Boolean = False

    ReadOnly DscParametros As New ObsaRen.DscParametros
    ''' <summary>
    ''' Field initializers run before the constructor body, so Principal.Produto must already hold
    ''' its value when the form is created.
    ''' </summary>
    ReadOnly Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    ReadOnly LogAudit As New ObsaRen.LogAudit With {.Produto = Principal.Produto}
    ReadOnly Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
    ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}

    Dim Alterar As Boolean = True
    Dim DscParam As New ObsaRen.DscIdioma, DscTarefa As New ObsaRen.DscIdioma
    Dim Ficheiros As New ObsaRen.Ficheiro
    Dim Idioma As Integer = 2
    ''' <summary>
    ''' Reg and TotalReg both start at zero before any record is counted.
    ''' </summary>
    Dim Reg As Integer = 0, TotalReg As Integer = 0
    Dim RegTipoObjecto As New ObsaRen.Parametros.TipoObjecto
    Dim RegTipoPreparacao As New ObsaRen.Parametros.TipoPreparacao

    ''' <summary>
    ''' A separate sorter instance is kept for each list, so each one can hold its own sort state.
    ''' </summary>
    ReadOnly CSMaoObra As New ObsaRen.ListViewSorter
    ReadOnly CSArtigos As New ObsaRen.ListViewSorter
    ReadOnly CSOutros As New ObsaRen.ListViewSorter
    ReadOnly CSDocumentos As New ObsaRen.ListViewSorter
    ReadOnly CSFerramentas As New ObsaRen.ListViewSorter

    Public CodPlan As Integer = 0
    ''' <summary>
    ''' 0F is a Single literal; it widens to Double, so both totals start at exactly zero.
    ''' </summary>
    Dim CustoTotal As Double = 0F, HH As Double = 0F
    Dim NSequencial As String = String.Empty, TObjecto As String = String.Empty
    ''' <summary>
    ''' The single As clause types all five names as ListView; they are Shared and start as Nothing.
    ''' </summary>
    Public Shared LV1, LV2, LV3, LV4, LV5 As ListView

    ''' <summary>
    ''' CodOTPlan starts at -1, while CodPlan starts at 0.
    ''' </summary>
    Public CodOTPlan As Integer = -1, CodOT As String = String.Empty
    Dim DocAlterado As Boolean = False, FerrAlterado As Boolean = False, PrevAlterado As Boolean = False
    Dim RegBloqueado As Boolean = False

    Dim LogPrepOrigem As New ObsaRen.LogBiblioteca, LogPrepDestino As New ObsaRen.LogBiblioteca
    Dim RegAlteracoes As New ObsaRen.RegAlteracoes

    ''' <summary>
    ''' InitializeComponent runs after the field initializers above, so the helper objects already
    ''' exist when the controls are built.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
