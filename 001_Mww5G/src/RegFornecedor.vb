' Declares the designer part of a form: it disposes its component container and holds list views,
' a change flag and a Nota list shared by every instance, plus per-instance record counters.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen.MODULO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegFornecedor
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on explicit disposal, and only when the designer created a
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents AbrirNotaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirNotaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMNotaSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VerNotaMenuItem As System.Windows.Forms.ToolStripMenuItem

    Public Shared LV1 As New ListView, LV2 As New ListView

    Dim Reg, TotalReg As Integer

    Public Shared RegAlterado As Boolean = False
    ''' <summary>
    ''' Shared across all instances of the form, so its contents outlive any single form being
    ''' closed.
    ''' </summary>
    Public Shared Notas As New List(Of ObsaRen.Nota)

End Class
