' Declares part of a Windows form class: the disposal of its component container, two cost text
' boxes and a label, and the working state shared by its members. Field initializers run when the
' form is constructed, before the constructor body calls InitializeComponent.
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Properties
Imports ObsaRen.Parametros


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegPedidoCmpArtigo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, not when disposing is False
            ' during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sitting in Finally, the base disposal still runs if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CustoTotal As System.Windows.Forms.TextBox
    Friend WithEvents LBCustoArtigo As System.Windows.Forms.Label
    Friend WithEvents CustoArtigo As System.Windows.Forms.TextBox

#Region "Variáveis Locais"
    Dim Alterar As Boolean = True

    ''' <summary>
    ''' These three objects read Principal.Produto at construction, so it must be set before the
    ''' form is created.
    ''' </summary>
    Dim Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Dim Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
    Dim Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    Dim NClasse As Integer = 0
    Dim NFamilia As Integer = 0
    Dim NSubFamilia As Integer = 0
    Dim MateriaisParam As New ObsaRen.MateriaisParam
    Dim Reg As Integer = 0
    Dim TotalReg As Integer = 0
    Dim Key As Keys = Keys.None
    Dim ControlFocus As String = String.Empty
    Dim RegArmazem As New ObsaRen.Parametros.Armazem
    Dim RegArtigo As ObsaRen.Functions.Artigo
    Dim RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Dim RegCliente As ObsaRen.Functions.Cliente
    Dim RegForncedor As ObsaRen.Functions.Fornecedor
    Dim RegObjecto As ObsaRen.Functions.Objecto
    Dim RegOT1 As ObsaRen.Functions.OT1
    Dim RegRubrica As New ObsaRen.Parametros.Rubrica
    ''' <summary>
    ''' Public, so the caller can set the order code and the lock flag after constructing the form.
    ''' </summary>
    Public CodIntPedido As Integer
    Public RegBloqueado As Boolean
    Dim CodIntArtigo As Integer = 0
    Dim CodIntPedidoMat As Integer = -1
    Dim CodSistema As String = String.Empty
    Dim RegImputacao As New ObsaRen.Functions.ArtigoEncomenda

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
