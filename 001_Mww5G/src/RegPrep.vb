' Declares the controls, state flags, record identifiers, document lists and list sorters of a
' Windows Forms form, and defines its constructor and disposal. The constructor builds the
' designer controls, and Dispose releases the designer component container before the base form.
' Fields marked Shared belong to the class, not to one form.
Imports ObsaRen.ListViewSorter
Imports ObsaRen
Imports WindowsControl

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegPrep
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if releasing the components throws.
        Try
            ' Components are released only on an explicit dispose, and only if the designer
            ' created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents AbrirDocumento As Button
    Friend WithEvents IncluirDocumento As Button
    Friend WithEvents LBTDM As Label
    Friend WithEvents CBPrep As CheckBox
    Friend WithEvents VerDocumento As Button
    Friend WithEvents Sep1 As ToolStripSeparator
    Friend WithEvents Ver As ToolStripMenuItem

#Region "Variáveis"
    Private ReadOnly DscParam As New DscParametros
    ''' <summary>
    ''' Principal.Produto is read once, when the form instance is created.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Shared values are common to every RegPrep instance and outlive a closed form.
    ''' </summary>
    Public Shared RegAlterado As Boolean = False
    Private Idioma As Integer = 2
    Public Shared Documentos As New List(Of URLDoc)
    Public Shared UtilizadorNormaMateriais As New List(Of Functions.MestreArtigos)
    Private ReadOnly CSMaoObra As New ListViewSorter
    Private ReadOnly CSArtigos As New ListViewSorter
    Private ReadOnly CSOutros As New ListViewSorter
    Private ReadOnly CSDocumentos As New ListViewSorter
    Public Shared LV1 As ListView
    Public Shared LV2 As ListView
    Public Shared LV3 As ListView
    Public Shared LV4 As ListView
    Public CodIntFicha As Integer
    Public CodOT As String
    Public NroPrep As Integer
    Private CodIntPrep As Integer = -1
    Private CustoTotal As Double = 0
    Private Ficheiros As New Ficheiro
    Private HH As Double = 0
    Public RegBloqueado As Boolean = False
#End Region

    ''' <summary>
    ''' Field initializers run before InitializeComponent creates the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
