' Declares the fields of a Windows Forms window: event-bound date, label, button, textbox,
' checkbox and group box controls, helper objects that each receive Principal.Produto, a list of
' MultiObj entries and two LogObjectos lists. The constructor builds the controls and Dispose
' releases the component container before the base form.
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegObjectoMulti
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses elsewhere in the partial class can attach to
    ''' these controls.
    ''' </summary>
    Friend WithEvents DataContratoValidade As WindowsControl.DateControl
    Friend WithEvents LBDataContratoValidade As System.Windows.Forms.Label
    Friend WithEvents FornecedorContrato As System.Windows.Forms.Button
    Friend WithEvents CodFornecedorContrato As System.Windows.Forms.TextBox
    Friend WithEvents CBContrato As System.Windows.Forms.CheckBox
    Friend WithEvents DataContrato As WindowsControl.DateControl
    Friend WithEvents LBDataContrato As System.Windows.Forms.Label
    Friend WithEvents GBIdentificacao As System.Windows.Forms.GroupBox
    Friend WithEvents GBObservacoes As System.Windows.Forms.GroupBox
    Friend WithEvents LimparFornecedorGarantia As System.Windows.Forms.Label
    Friend WithEvents LimparFornecedorContrato As System.Windows.Forms.Label
    Friend WithEvents Pai As System.Windows.Forms.Button
    Friend WithEvents LimparPai As System.Windows.Forms.Label
    Friend WithEvents CodPai As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Starts as True for every new instance of the form.
    ''' </summary>
    Private Alterar As Boolean = True

    Private DscParam As New DscParametros
    ''' <summary>
    ''' Field initializers read Principal.Produto when the form is constructed, so that value must
    ''' already be set before New is called.
    ''' </summary>
    Private Funções As New Functions With {.Produto = Principal.Produto}
    Private LogAudit As New LogAudit With {.Produto = Principal.Produto}
    Private Parametros As New Parametros With {.Produto = Principal.Produto}
    Private Parque As New ObsaRen.Parque With {.Produto = Principal.Produto}
    Private Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    Private RegCentroCusto As New Parametros.CentroCusto
    Private RegCliente As New Functions.Cliente
    Private RegFamilia As New Parametros.Familia
    Private RegFornecedorContrato As New Functions.Fornecedor
    ''' <summary>
    ''' A separate Fornecedor instance from the contract one, so the two supplier selections hold
    ''' independent state.
    ''' </summary>
    Private RegFornecedorGarantia As New Functions.Fornecedor
    Private RegFuncionario As New Parametros.Funcionario
    Private RegLocalizacao As New Parametros.LocalObjecto
    Private RegObjPai As New Functions.Objecto
    Private RegSistema As New Parametros.Sistema
    Private Objectos As New List(Of MultiObj)
    Private LogObjOrigem As New List(Of ObsaRen.LogObjectos)
    Private LogObjDestino As New List(Of ObsaRen.LogObjectos)

    Dim RegAlteracoes As New ObsaRen.RegAlteracoes

    ''' <summary>
    ''' Field initializers have run before this body, so the helper objects already exist when
    ''' InitializeComponent creates the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the container
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
