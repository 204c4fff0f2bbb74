' Declares the controls and shared state of a Windows Forms dialog that shows lists of articles
' and other items with cost, price and margin labels, IVA rate combo boxes and an observations
' box. The field initializers read settings for the product given by Principal.Produto, and the
' constructor then builds the controls. Dispose releases the component container before the base
' form cleans up.
Imports System.Data.Common
Imports System.Windows.Forms
Imports ObsaRen
Imports GalteTra
Imports WindowsControl
Imports System.ComponentModel
Imports System.Collections.Generic
Imports PluginAcessos
Imports CrystalDecisions.CrystalReports.Engine
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegOTFactura
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses subscribe to these controls' events, and the subscriptions
    ''' follow whichever control instance is assigned.
    ''' </summary>
    Friend WithEvents LVArtigos As WindowsControl.ListViewMWW
    Friend WithEvents CustoArtigosReg As System.Windows.Forms.Label
    Friend WithEvents LBPrecoArtigos As System.Windows.Forms.Label
    Friend WithEvents LBCustoArtigos As System.Windows.Forms.Label
    Friend WithEvents GBOutros As System.Windows.Forms.GroupBox
    Friend WithEvents LBMargemOutros As System.Windows.Forms.Label
    Friend WithEvents LBMargemOutrosReg As System.Windows.Forms.Label
    Friend WithEvents AplicarOutros As System.Windows.Forms.Button
    Friend WithEvents AplicarOutrosReg As System.Windows.Forms.Button
    Friend WithEvents CustoOutros As System.Windows.Forms.Label
    Friend WithEvents LBPercOutros As System.Windows.Forms.Label
    Friend WithEvents LVOutros As WindowsControl.ListViewMWW
    Friend WithEvents CustoOutrosReg As System.Windows.Forms.Label
    Friend WithEvents LBPrecoOutros As System.Windows.Forms.Label
    Friend WithEvents LBCustoOutros As System.Windows.Forms.Label
    Friend WithEvents GBObservacoes As System.Windows.Forms.GroupBox
    Friend WithEvents Observacoes As System.Windows.Forms.TextBox
    Friend WithEvents LBTXIVAMaoObra As System.Windows.Forms.Label
    Friend WithEvents LBDescMaoObra As System.Windows.Forms.Label
    Friend WithEvents LBTXIVAArtigos As System.Windows.Forms.Label
    Friend WithEvents LBDescArtigos As System.Windows.Forms.Label
    Friend WithEvents LBTXIVAOutros As System.Windows.Forms.Label
    Friend WithEvents LBDescOutros As System.Windows.Forms.Label
    Friend WithEvents TXIVAMaoObra As System.Windows.Forms.ComboBox
    Friend WithEvents TXIVAArtigos As System.Windows.Forms.ComboBox
    Friend WithEvents TXIVAOutros As System.Windows.Forms.ComboBox

    Private ReadOnly DscParam As New ObsaRen.DscParametros
    Private ReadOnly Funções As New ObsaRen.Functions With {
        .Produto = Principal.Produto
    }
    Private ReadOnly Propriedades As New ObsaRen.Properties With {
        .Produto = Principal.Produto
    }
    ''' <summary>
    ''' Instance field initializers run in declaration order, so Propriedades already exists here;
    ''' moving this line above it would throw a NullReferenceException.
    ''' </summary>
    Private ReadOnly Idioma As Integer = Propriedades.Idioma

    ''' <summary>
    ''' ReadOnly fixes only the list reference; items can still be added and removed.
    ''' </summary>
    Private ReadOnly LCadap As New List(Of RegCadap)

    Private Alterar As Boolean = True

    ''' <summary>
    ''' Each sorter is a separate instance, so sort state is not shared between them.
    ''' </summary>
    Private ReadOnly CSArtigos As New ObsaRen.ListViewSorter

    Private ReadOnly CSMaoObra As New ObsaRen.ListViewSorter

    Private ReadOnly CSOutros As New ObsaRen.ListViewSorter

    Public CodOT As String

    ''' <summary>
    ''' Defaults to False until code sets it.
    ''' </summary>
    Public RegAlterado As Boolean

    ''' <summary>
    ''' Field initializers have already run when InitializeComponent is called, so the settings
    ''' objects exist before the controls are built.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures that MyBase.Dispose still runs if components.Dispose throws.
        Try
            ' Components are released only on an explicit Dispose call, not when disposing is
            ' False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
