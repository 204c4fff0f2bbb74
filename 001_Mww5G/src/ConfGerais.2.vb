' Partial Windows Forms form that builds four helper objects sharing the product value from
' [Principal], keeps private working state and public change flags, and releases its designer
' components when disposed.
Imports System.Data.SqlClient
Imports GalteTra.Database.SqlClass

Partial Public Class ConfGerais
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers run before the constructor body, so every helper already carries the
    ''' product value when InitializeComponent executes.
    ''' </summary>
    Private ReadOnly FLicense As New ObsaRen.License With { .Produto = [Principal].Produto}
    Private ReadOnly Funcoes As New ObsaRen.Functions With { .Produto = [Principal].Produto}
    Private ReadOnly Parametros As New ObsaRen.Parametros With { .Produto = [Principal].Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With { .Produto = [Principal].Produto}

#Region "Declarações"
    Private CodIntDocCusto As String = String.Empty
    Private RegHorTrab As New ObsaRen.Parametros.HorTrab
    Private RegRubrica As New ObsaRen.Parametros.Rubrica
    Private TituloOTAlterado As Boolean = False
    Private TituloPedidoAlterado As Boolean = False
    Public LicAlterado As Boolean = False
    Public TempoInactivadeAlteredo As Boolean = False
#End Region

    'Exigido pelo Windows Form Designer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose call, never from the finalizer
            ' path.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form still disposes if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
