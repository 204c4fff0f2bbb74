' Declares part of a Windows Forms window class, holding its disposal override and the fields the
' rest of the class works with. The designer's component container is released on dispose, and
' three shared members are reachable from every instance and from other code without one.
Imports ObsaRen
Imports System.Data.OleDb
Imports WindowsControl

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class OT
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only an explicit dispose releases the designer components. Components stays Nothing when
        ' the designer added none, so the check avoids a null call.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not disposing is true, so the form's window resources are
        ' always released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents EstadoOTEncerradaMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' ReadOnly references can be assigned only in a constructor or initializer, so they stay fixed
    ''' for the form's life.
    ''' </summary>
    Private ReadOnly DscParam As DscParametros
    Private ReadOnly Encomendas As Encomendas
    Private ReadOnly Funções As Functions
    Private ReadOnly Parque As Parque
    Private ReadOnly Propriedades As Properties
    Private ReadOnly Trabalhos As Trabalhos
    Private ReadOnly CSOT As ListViewSorter
    Private ReadOnly FConjuntoTrabalhos As ConjuntoTrabalhos
    Private ReadOnly LTipoTrabalhos As List(Of TTrabalho)

    Private ConjuntoActivo As Boolean
    Private Idioma As Integer
    Private NObjectos As Boolean
    Private Node As TreeNode
    Private OTAlterada As Boolean
    Private OTParam As OTParam
    Private Reg As Integer
    Private TotalReg As Integer
    Private Texto As String
    Private CondiçãoAbrirOT As String
    Private RegObjecto As Functions.Objecto
    Public OrdemImprimir As Functions.OrdemImp

    ''' <summary>
    ''' Shared members belong to the class, so every OT window sees the same list view and strings.
    ''' The strings start empty rather than Nothing.
    ''' </summary>
    Public Shared ListView As ListView
    Public Shared CondImprimir As String = String.Empty
    Public Shared FiltroOT As String = String.Empty
End Class
