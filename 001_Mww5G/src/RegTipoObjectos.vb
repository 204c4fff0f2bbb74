' Declares the fields and disposal plumbing of a Windows Forms partial class. The constructor
' builds the designer controls, and Dispose releases the designer's component container before the
' base form cleans up. The fields hold per-instance lists, helper objects and two shared members.
Imports ObsaRen

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegTipoObjecto
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit dispose, not from the finalizer path, and
        ' is skipped when it is Nothing.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private ReadOnly CSOrgaos As New ListViewSorter
    Private ReadOnly CSCausas As New ListViewSorter
    Private ReadOnly CSSintomas As New ListViewSorter

    ''' <summary>
    ''' Each helper is set up with the value Principal.Produto holds when this form is constructed.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly LogAudit As New LogAudit With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}

    Private ReadOnly Causas As New List(Of String)

    ' Corrente, Descrição de cada tipo de Propriedades
    Private ReadOnly DscCaracteristicas As New List(Of DscTipoObjecto)

    ' Corrente, Descrição de cada Orgãos
    Private ReadOnly DscOrgaos As New List(Of DscTipoObjecto)

    ' Corrente, Sintomas
    Private ReadOnly Sintomas As New List(Of String)

    Private Alterar As Boolean = True

    Private DscParam As New DscIdioma

    Private Idioma As Integer = 2
    Private Reg, TotalReg As Integer

    Private CodTipoObjecto As String

    Private ReadOnly LogCaractOrigem As New List(Of LogTipObjetoCaract)
    Private ReadOnly LogCaractDestino As New List(Of LogTipObjetoCaract)

    Private LogTipObjetoOrigem As New LogTipObjeto
    Private LogTipObjetoDestino As New LogTipObjeto

    ''' <summary>
    ''' Shared members: one flag and one ListView reference are common to every instance of this
    ''' form.
    ''' </summary>
    Public Shared RegAlterado As Boolean = False
    Private RegAlteracoes As New ObsaRen.RegAlteracoes

    Public Shared LV1 As ListView
End Class
