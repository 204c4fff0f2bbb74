' Declares the order form's controls, its client, specialty, destination specialty, supplier and
' object records, and public code strings that other code can set, and frees the form's component
' container when the form is disposed.
Imports ObsaRen
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ConjuntoPedidos
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are freed only when disposing is True, so the finalizer path leaves
            ' managed objects alone, and the Nothing check covers a form that never created the
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form still releases its own resources even if disposing
            ' the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses bind to these controls' events.
    ''' </summary>
    Friend WithEvents CBInterno As System.Windows.Forms.CheckBox
    Friend WithEvents CBExterno As System.Windows.Forms.CheckBox
    Friend WithEvents Fornecedor As System.Windows.Forms.Button
    Friend WithEvents LimparSistema As System.Windows.Forms.Label
    Friend WithEvents CBSistema As System.Windows.Forms.ComboBox
    Friend WithEvents GBGrauUrgencia As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The four urgency options are CheckBoxes, which do not clear each other the way radio buttons
    ''' would.
    ''' </summary>
    Friend WithEvents CBUrgente As System.Windows.Forms.CheckBox
    Friend WithEvents CBNormal As System.Windows.Forms.CheckBox
    Friend WithEvents CBConveniente As System.Windows.Forms.CheckBox
    Friend WithEvents CBEmergente As System.Windows.Forms.CheckBox
    Friend WithEvents TBPedidos As System.Windows.Forms.TabControl
    Friend WithEvents TBPedido As System.Windows.Forms.TabPage
    Friend WithEvents TBDestino As System.Windows.Forms.TabPage
    Friend WithEvents TBDiagnostico As System.Windows.Forms.TabPage
    Friend WithEvents GBOrcamento As System.Windows.Forms.GroupBox
    Friend WithEvents GBDiagnostico As System.Windows.Forms.GroupBox
    Friend WithEvents Causa As System.Windows.Forms.Button
    Friend WithEvents Sintoma As System.Windows.Forms.Button
    Friend WithEvents GBCodPedMan As System.Windows.Forms.GroupBox
    Friend WithEvents CodUtilizador02 As System.Windows.Forms.TextBox
    Friend WithEvents LBCodUtilizador02 As System.Windows.Forms.Label
    Friend WithEvents CodUtilizador01 As System.Windows.Forms.TextBox
    Friend WithEvents LBCodUtilizador01 As System.Windows.Forms.Label

    Private RegCliente As Functions.Cliente
    Private RegEspecialidade As Functions.Especialidade
    ''' <summary>
    ''' Kept apart from RegEspecialidade so the destination specialty is stored independently of the
    ''' order's own specialty.
    ''' </summary>
    Private RegEspecialidadeDestino As Functions.Especialidade
    Private RegFornecedor As Functions.Fornecedor
    Private RegObjecto As Functions.Objecto

    Public Condicao As String

    'Argumentos que vêem do formulário de listagem para saber acessos
    Public PTCodObjecto As String   'Código do Objecto proveniente da Listagem de acessos também
    Public PTCodSistema As String
    Public PTCodCentroCusto As String
    Public PTCodCliente As String    'Código do Cliente proveniente da Listagem de acessos

End Class
