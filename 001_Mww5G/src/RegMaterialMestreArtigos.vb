' Declares the state of a Windows Forms window: helper objects bound to Principal.Produto,
' counters and flags, and public fields a caller can set before showing it. The constructor builds
' the controls, and Dispose releases them.
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegMaterialMestreArtigos
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Principal.Produto is read only once, when the form is constructed, so each helper keeps the
    ''' value it had then.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Materiais As New Materiais With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    Dim Alterar As Boolean = True
    Dim DscParam As New DscIdioma
    Dim Ficheiros As New Ficheiro
    Dim Idioma As Integer = 2
    Dim MateriaisParam As New MateriaisParam
    Dim Reg As Integer
    Dim TotalReg As Integer
    Dim RegArtigo As New Functions.MestreArtigos
    Dim Artigo As String = String.Empty
    Private ReadOnly CSArmazens As New ListViewSorter

    Public CodArmazem As String
    ''' <summary>
    ''' Código Interno do Pedido.
    ''' </summary>
    Public CodIntPedido As Integer
    ''' <summary>
    ''' Código Interno do Artigo.
    ''' </summary>
    Public CodIntArtigo As Integer

    ''' <summary>
    ''' Field initializers run before this body, so the helpers already exist when
    ''' InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component list is disposed only on explicit disposal, and it is Nothing when no
        ' component was added.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This base call runs in both cases.
        MyBase.Dispose(disposing)
    End Sub

End Class
