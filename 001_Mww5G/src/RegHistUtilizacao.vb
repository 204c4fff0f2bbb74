' Holds the state of a Windows form: four ObsaRen helper objects, all given the same
' Principal.Produto value, plus flags, counters and holders for the current records. The
' constructor builds the designer controls. Dispose releases the designer component container
' before the base form disposes itself.
Imports ObsaRen
Imports WindowsControl

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegHistUtilizacao
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Principal.Produto is read once, when the form instance is created, so these helpers keep
    ''' that value even if it changes later.
    ''' </summary>
    Private ReadOnly Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Parque As New ObsaRen.Parque With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}

    Private Alterar As Boolean = True
    Private RegBloqueado As Boolean = False
    Private Reg As Integer = 0
    ''' <summary>
    ''' New Integer gives 0, the same starting value as Reg.
    ''' </summary>
    Private TotalReg As New Integer

    Private RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Private RegFamilia As New ObsaRen.Parametros.Familia
    Private RegFuncionario As New ObsaRen.Parametros.Funcionario
    Private RegLocalizacao As New ObsaRen.Parametros.LocalObjecto
    ''' <summary>
    ''' RegObjecto, RegObjectoPai and RegCliente have no New, so they stay Nothing until something
    ''' assigns them.
    ''' </summary>
    Private RegObjecto As ObsaRen.Functions.Objecto
    Private RegObjectoPai As ObsaRen.Functions.Objecto

    Private RegSistema As New ObsaRen.Parametros.Sistema
    Public Ferramenta As Boolean
    Private RegCliente As ObsaRen.Functions.Cliente
    Public ObjOrigem As New ObsaRen.LogObjectos

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The Nothing check covers a form with no designer components. Finally runs the base
            ' Dispose even if the inner Dispose throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
