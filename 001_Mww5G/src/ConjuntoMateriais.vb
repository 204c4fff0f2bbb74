' Declares the designer half of a Windows Forms window: its child controls, helper objects and the
' fields it keeps between events. The controls are a tab control with identification, coding,
' characteristics and warehouse pages, several check boxes, an object button and ten
' characteristic text boxes. Dispose frees the designer's component container before the base form
' is torn down.
Imports ObsaRen.Functions
Imports ObsaRen.Properties
Imports GalteTra
Imports System.Data.SqlClient


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ConjuntoMateriais
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the container throws.
        Try
            ' When disposing is False the call comes from finalization, where managed objects must
            ' not be touched; components stays Nothing if the designer added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LBA As System.Windows.Forms.Label
    Friend WithEvents GBObjectos As System.Windows.Forms.GroupBox
    Friend WithEvents CBObjectos As System.Windows.Forms.CheckBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents CBArtigosSituacao As System.Windows.Forms.CheckBox
    Friend WithEvents TBMateriais As System.Windows.Forms.TabControl
    Friend WithEvents TBIdentificacao As System.Windows.Forms.TabPage
    Friend WithEvents TBCodificacao As System.Windows.Forms.TabPage
    Friend WithEvents TBCaracteristicas As System.Windows.Forms.TabPage
    Friend WithEvents TBArmazem As System.Windows.Forms.TabPage
    Friend WithEvents GBCodificacao As System.Windows.Forms.GroupBox
    Friend WithEvents GBCaracteristicas As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Ten characteristic slots, Car01 to Car10, each with one text box and two labels (LBCarNN and
    ''' LBNN).
    ''' </summary>
    Friend WithEvents LBCar10 As System.Windows.Forms.Label
    Friend WithEvents Car10 As System.Windows.Forms.TextBox
    Friend WithEvents LB10 As System.Windows.Forms.Label
    Friend WithEvents LBCar09 As System.Windows.Forms.Label
    Friend WithEvents Car09 As System.Windows.Forms.TextBox
    Friend WithEvents LB09 As System.Windows.Forms.Label
    Friend WithEvents LBCar08 As System.Windows.Forms.Label
    Friend WithEvents Car08 As System.Windows.Forms.TextBox
    Friend WithEvents LB08 As System.Windows.Forms.Label
    Friend WithEvents LBCar07 As System.Windows.Forms.Label
    Friend WithEvents Car07 As System.Windows.Forms.TextBox
    Friend WithEvents LB07 As System.Windows.Forms.Label
    Friend WithEvents LBCar06 As System.Windows.Forms.Label
    Friend WithEvents Car06 As System.Windows.Forms.TextBox
    Friend WithEvents LB06 As System.Windows.Forms.Label
    Friend WithEvents LBCar05 As System.Windows.Forms.Label
    Friend WithEvents Car05 As System.Windows.Forms.TextBox
    Friend WithEvents LB05 As System.Windows.Forms.Label
    Friend WithEvents LBCar04 As System.Windows.Forms.Label
    Friend WithEvents Car04 As System.Windows.Forms.TextBox
    Friend WithEvents LB04 As System.Windows.Forms.Label
    Friend WithEvents LBCar03 As System.Windows.Forms.Label
    Friend WithEvents Car03 As System.Windows.Forms.TextBox
    Friend WithEvents LB03 As System.Windows.Forms.Label
    Friend WithEvents LBCar02 As System.Windows.Forms.Label
    Friend WithEvents Car02 As System.Windows.Forms.TextBox
    Friend WithEvents LB02 As System.Windows.Forms.Label
    Friend WithEvents LBCar01 As System.Windows.Forms.Label
    Friend WithEvents Car01 As System.Windows.Forms.TextBox
    Friend WithEvents LB01 As System.Windows.Forms.Label
    Friend WithEvents CBArtigosLotes As System.Windows.Forms.CheckBox
    Friend WithEvents CBArtigosInactivosMestre As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Each form instance gets its own helpers, and ReadOnly keeps these references from being
    ''' replaced after construction.
    ''' </summary>
    Private ReadOnly Funcoes As New ObsaRen.Functions
    Private ReadOnly Propriedades As New ObsaRen.Properties

    ''' <summary>
    ''' These counters start at 0 and keep that value until code assigns them.
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    Private MateriaisParam As New ObsaRen.MateriaisParam
    Private RegArtigo As New ObsaRen.Functions.MestreArtigos
    ''' <summary>
    ''' RegObjecto has no New, so it is Nothing until assigned; code that reads it earlier must
    ''' check for Nothing.
    ''' </summary>
    Private RegObjecto As ObsaRen.Functions.Objecto
    ''' <summary>
    ''' Public fields can be set by any code holding the form; Condicao and
    ''' ModoVisualizacaoArtigosTV are Nothing until set.
    ''' </summary>
    Public Condicao As String
    Public ModoVisualizacaoArtigosTV As String
    Public RegArmazem As New ObsaRen.Parametros.Armazem

    ''' <summary>
    ''' InitializeComponent runs first so the WithEvents control fields are assigned before any
    ''' handler or caller uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
