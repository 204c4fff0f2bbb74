' Windows Forms designer partial that declares the form's controls and cleans up its component
' container. Each control is a `WithEvents` field, so event handlers can bind to it through
' `Handles` clauses. The class also keeps state shared across every instance: two `ListView`
' objects, a list of strings in `OTS`, a list of `Nota` objects, and two Boolean flags that start
' `False`.
Imports System.ComponentModel
Imports System.Drawing.Text
Imports GalteTra
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegContrato
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The `Try`/`Finally` makes sure `MyBase.Dispose` still runs if disposing the component
        ' container throws, so the form's own handle and controls are released either way.
        Try
            ' When `disposing` is `False` (finalizer path), managed components are left alone; the
            ' `Nothing` check covers a form whose designer created no container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are `WithEvents`, assigning a new control to one detaches handlers from
    ''' the old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents LBNroDias As System.Windows.Forms.Label
    Friend WithEvents LBNroHoras As System.Windows.Forms.Label
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents DataInicio As WindowsControl.DateControl
    Friend WithEvents LBDataFim As System.Windows.Forms.Label
    Friend WithEvents LBDataInicio As System.Windows.Forms.Label
    Friend WithEvents ExcluirOT As System.Windows.Forms.Button
    Friend WithEvents IncluirOT As System.Windows.Forms.Button
    Friend WithEvents AbrirOT As System.Windows.Forms.Button
    Friend WithEvents LVOT As WindowsControl.ListViewMWW
    Friend WithEvents CMEntidadeFornecedor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SCNotas As System.Windows.Forms.SplitContainer
    Friend WithEvents LVNotas As WindowsControl.ListViewMWW
    Friend WithEvents DscNota As System.Windows.Forms.TextBox
    Friend WithEvents ExcluirNota As System.Windows.Forms.Button
    Friend WithEvents IncluirNota As System.Windows.Forms.Button
    Friend WithEvents AbrirNota As System.Windows.Forms.Button
    Friend WithEvents NotaVer As System.Windows.Forms.Button
    Friend WithEvents CMNotas As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirNotaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirNotaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirNotaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMNotaSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VerNotaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustoTotal As System.Windows.Forms.Label
    Friend WithEvents LBCustoTotal As System.Windows.Forms.Label
    Friend WithEvents CustoMateriais As System.Windows.Forms.Label
    Friend WithEvents LBCustoMateriais As System.Windows.Forms.Label
    Friend WithEvents LBNroHorasRlz As System.Windows.Forms.Label
    Friend WithEvents LBNroHorasPrv As System.Windows.Forms.Label
    Friend WithEvents LBCustosRlz As System.Windows.Forms.Label
    Friend WithEvents LBCustosPrv As System.Windows.Forms.Label
    Friend WithEvents CstTotalRlz As System.Windows.Forms.Label
    Friend WithEvents CstMateriaisRlz As System.Windows.Forms.Label
    Friend WithEvents NroEventosRlz As System.Windows.Forms.Label
    Friend WithEvents NroDiasRlz As System.Windows.Forms.Label
    Friend WithEvents NroHorasRlz As System.Windows.Forms.Label
    Friend WithEvents RecursosOT As System.Windows.Forms.Button
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Recursos As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Instance fields, so each open form holds its own pair, unlike the `Shared` members below.
    ''' </summary>
    Private RegCliente As Functions.Cliente
    Private RegFornecedor As Functions.Fornecedor

    ''' <summary>
    ''' `Shared` fields are created once for the class and shared by every `RegContrato` instance,
    ''' so their contents outlive any single form unless code clears them.
    ''' </summary>
    Public Shared LV1 As ListView = New ListView
    Public Shared OTS As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Starts `False` at type initialization and is not reset when a new form is created.
    ''' </summary>
    Public Shared RegAlteradoOT As Boolean = False

    Public Shared LV2 As ListView = New ListView ' listview dos notas dos contratos

    ''' <summary>
    ''' Like `OTS`, this list is shared: two forms open at once read and change the same `Nota`
    ''' collection.
    ''' </summary>
    Public Shared Notas As List(Of Nota) = New List(Of Nota)
    Public Shared RegAlteradoNotas As Boolean = False

End Class
