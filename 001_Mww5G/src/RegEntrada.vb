' Declares the Windows Forms entry form's menu items, buttons, combo box, label and text box with
' WithEvents so their events can be handled elsewhere in the class, keeps per-form state, and
' frees the designer's component container on disposal.
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegEntrada
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ConsolidarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Encomenda As Windows.Forms.Button
    Friend WithEvents CBEncomenda As Windows.Forms.ComboBox
    Friend WithEvents LimparEncomenda As Windows.Forms.Label
    Friend WithEvents CodResponsavel As Windows.Forms.TextBox
    Friend WithEvents Responsavel As Windows.Forms.Button
    Friend WithEvents Imprimir As Windows.Forms.Button
    Friend WithEvents Sep3MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private EntradaConsolidada As Boolean
    Private RegFornecedor As Functions.Fornecedor

    ''' <summary>
    ''' Shared, so one value is seen by every instance of the form, unlike the two per-form fields
    ''' above; it starts as False.
    ''' </summary>
    Public Shared RegAlterado As Boolean = False

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Skips the container when it was never created, and when disposing is False
            ' (finalizer path).
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form still releases its resources even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
