' Designer-side part of a Windows Forms form that disposes the designer's component container when
' the form is disposed and declares the form's controls and state fields. The list view, note list
' and changed flag are Shared, so every instance of the form uses the same objects.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms.DataVisualization.Charting
Imports ObsaRen
Imports ObsaRen.ObsaRenRecursos
Imports WindowsControl
Imports ObjectListView
Imports GalteTra

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegFuncionario
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form's disposal still runs if disposing the components
        ' throws.
        Try
            ' Components are released only on explicit disposal, not during finalization, and only
            ' if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ExcluirNotaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMNotaSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VerNotaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TBEsconder As System.Windows.Forms.TabPage
    Friend WithEvents CodHorTrab As System.Windows.Forms.TextBox
    Friend WithEvents HorTrab As System.Windows.Forms.Button
    Friend WithEvents CBFuncManut As System.Windows.Forms.CheckBox

    Private Reg As Integer
    Private TotalReg As Integer
    Private Horario As ObsaRen.Functions.PeriodoTrabalho
    Private RegEspecialidade As ObsaRen.Functions.Especialidade
    ''' <summary>
    ''' Because it is ReadOnly, this can be assigned only here or in a constructor.
    ''' </summary>
    Private ReadOnly FuncionarioActual As ObsaRen.Parametros.Funcionario
    Public Shared LV1 As ListView = New ListView()
    Public Shared Notas As New List(Of ObsaRen.Nota)
    Public Shared RegAlterado As Boolean = False
End Class
