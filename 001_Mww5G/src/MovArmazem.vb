' Declares the controls and fields of a Windows Forms window: menu items, toolbar buttons, a
' search text box and combo box, labels, an image list and a status label, plus state shared
' across instances. Because the controls are declared WithEvents, handler methods elsewhere in the
' class can attach to them with Handles clauses. Dispose releases the designer's component
' container and then defers to the base form.
Imports ObsaRen
Imports ObsaRen.Functions

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MovArmazem
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is still disposed even if releasing the
        ' components throws.
        Try
            ' The container is released only on explicit disposal, not when called from a
            ' finalizer, and only if it was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, assigning a new control to one of these fields moves any Handles-bound
    ''' handlers from the old control to the new one.
    ''' </summary>
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LBArmazem As System.Windows.Forms.Label
    Friend WithEvents Armazem As System.Windows.Forms.Label
    Friend WithEvents Consolidar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConsolidarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep3MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents StatusMovPorConsolidar As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Registos As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProcurarPor As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents LBEm As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ProcurarEm As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Executar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Conjunto As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep7 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The Reg10, RegMes, RegAno and RegTodos items each have a matching MenuItem field below, so
    ''' any change to one set should be mirrored in the other.
    ''' </summary>
    Friend WithEvents Reg10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegMes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegAno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegTodos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegistosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConjuntoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LimparFiltroMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep5MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Reg10MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegMesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegAnoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegTodosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Devolver As System.Windows.Forms.ToolStripButton
    Friend WithEvents DevolverMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EntradasArtigos As Label
    Friend WithEvents Entradas As Label
    Friend WithEvents Margem As Label

    ''' <summary>
    ''' Because this is Shared, every instance of the form and any outside code read and write the
    ''' same ListView reference, and it stays Nothing until something assigns it.
    ''' </summary>
    Public Shared ListView As ListView

    ''' <summary>
    ''' These Shared strings start as String.Empty rather than Nothing, so string operations on them
    ''' are safe until something assigns Nothing.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty

    Public Shared FiltroMovArmazem As String = String.Empty

    ''' <summary>
    ''' Unlike the Shared fields, each form instance keeps its own print ordering value.
    ''' </summary>
    Public OrdemImprimir As OrdemImp

End Class
