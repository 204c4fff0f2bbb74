' Partial part of a Windows Forms form class that declares its control fields, a few private state
' fields and the Dispose override. The controls are WithEvents fields, so handler methods
' elsewhere in the class can bind to them with Handles clauses. Disposal releases the components
' container first, then the base form.
#Region "Imports"

Imports ObsaRen
Imports ObsaRen.RegAlteracoes
Imports PluginAcessos
Imports System.Data.SqlClient
Imports GalteTra

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegUtilizador
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers in the class attach through Handles, and assigning a new control to
    ''' one of these fields moves those handlers to it.
    ''' </summary>
    Friend WithEvents CBCenCustos As CheckBox
    Friend WithEvents CBClientes As CheckBox
    Friend WithEvents CBRegistosHH As CheckBox
    Friend WithEvents CBPalavraPasse5 As CheckBox
    Friend WithEvents CodDocCusto As TextBox
    Friend WithEvents DocCusto As Button
    Friend WithEvents CBVerCenCusto As CheckBox
    Friend WithEvents GBActiveDirectory As GroupBox
    Friend WithEvents LBNomeUtilizadorDominio As Label
    Friend WithEvents NomeUtilizadorDominio As TextBox
    Friend WithEvents TBDocumentos As TabPage
    Friend WithEvents CMDocumentos As ContextMenuStrip
    Friend WithEvents IncluirDocumentoMenuItem As ToolStripMenuItem
    Friend WithEvents AbrirDocumentoMenuItem As ToolStripMenuItem
    Friend WithEvents ExcluirDocumentoMenuItem As ToolStripMenuItem
    Friend WithEvents GBDocumentos As GroupBox
    Friend WithEvents ExcluirDocumento As Button
    Friend WithEvents AbrirDocumento As Button
    Friend WithEvents IncluirDocumento As Button
    Friend WithEvents LVDocumentos As WindowsControl.ListViewMWW
    Friend WithEvents LBMwwWebPLic As Label
    Friend WithEvents LBMwwWebPLivres As Label
    Friend WithEvents LBMwwWebPEmp As Label
    Friend WithEvents TBEsconder As TabPage
    Friend WithEvents CodHorTrab As TextBox
    Friend WithEvents HorTrab As Button
    Friend WithEvents CBFuncManut As CheckBox
    ''' <summary>
    ''' These two controls come from the imported PluginAcessos library, not the standard Windows
    ''' Forms set.
    ''' </summary>
    Friend WithEvents CBPerfisUtilizador As PluginAcessos.ComboPerfis
    Friend WithEvents EditorAcessos As PluginAcessos.EditorAcessos
    Friend WithEvents CBTorneLinWEB As CheckBox
    Friend WithEvents TBNormaMateriais As TabPage
    Friend WithEvents GBNormaMateriais As GroupBox
    Friend WithEvents ExcluirNormaMateriais As Button
    Friend WithEvents IncluirNormaMateriais As Button
    Friend WithEvents TVNormaMateriais As WindowsControl.TreeViewMS

#Region "Propriedades"

#Region "Atributos"

    ''' <summary>
    ''' Both integers start at zero until assigned.
    ''' </summary>
    Private Reg As Integer
    Private TotalReg As Integer

    ''' <summary>
    ''' These reference fields stay Nothing until assigned, so any code reading them must allow for
    ''' Nothing.
    ''' </summary>
    Private Horario As Functions.PeriodoTrabalho
    Private RegCliente As Functions.Cliente
    Private RegEspecialidade As Functions.Especialidade

#End Region

#Region "Propriedades"

#End Region

#End Region

#Region "Rotinas"

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            ' When components is Nothing, AndAlso skips the call. It is also skipped when
            ' disposing is False, as during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

End Class
