' Windows form partial class for a material request record. Its constructor loads eight status
' icons into ImageList. When FechadoPeloUtilizador approves a close, FormClosing calls
' ApagarPedidosCompra and then ApagarSaidas, and sets DialogResult from their outcome.
Imports ObsaRen

Partial Public Class RegPedidoMat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so handlers can attach to this list view with Handles clauses.
    ''' </summary>
    Public WithEvents LVArtigosReq As WindowsControl.ListViewMWW

    Private ReadOnly DscParam As New DscParametros
    Private ReadOnly EstadoOriginal As New EstOriginal
    ''' <summary>
    ''' Each helper object below copies Principal.Produto once, when the form instance is
    ''' constructed.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New License With {.Produto = Principal.Produto}
    Private ReadOnly Materiais As New Materiais With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    Private Alterar As Boolean = True
    Private CodSistema As String = String.Empty
    Private ControlFocusArtigos As String = String.Empty
    Private Idioma As Integer = 2
    Private PedConcluido As Boolean = False
    Private RegArmazem As Parametros.Armazem = New Parametros.Armazem
    Private RegCentroCusto As Parametros.CentroCusto = New Parametros.CentroCusto
    Private RegRubrica As Parametros.Rubrica = New Parametros.Rubrica
    Private RegUtilizador As Parametros.Funcionario = New Parametros.Funcionario
    Private ReadOnly CSArtigosEnt As New ListViewSorter
    Private ReadOnly CSArtigosReq As New ListViewSorter
    Private ReadOnly CSMensagens As New ListViewSorter
    Private ReadOnly CSPedCompra As New ListViewSorter
    ''' <summary>
    ''' ReadOnly only fixes the list references; their contents can still be added to and cleared.
    ''' </summary>
    Private ReadOnly RemFinais As New List(Of Integer)
    Private ReadOnly PedCompraNovos As New List(Of Integer)
    Private ReadOnly PedCompraSel As New List(Of Integer)
    
    Public Sub New()
        MyBase.New()

        'Esta chamada é requerida pelo Windows Form Designer.
        InitializeComponent()

        'Adicionar quaisquer outras iniciações após a chamada a InitializeComponent().
        With ImageList
            ' Keys are the strings "0" to "7", so each image can be found by key as well as by
            ' index.
            .Images.Add("0", My.Resources.OTCinzento)
            .Images.Add("1", My.Resources.OTAmarela)
            .Images.Add("2", My.Resources.OTVerde)
            .Images.Add("3", My.Resources.RegArtigoBloq)
            .Images.Add("4", My.Resources.MailAberto)
            .Images.Add("5", My.Resources.Mail)
            .Images.Add("6", My.Resources.OTEmCurso)
            .Images.Add("7", My.Resources.ObjectoInactivo)
        End With
    End Sub

    Private Sub RegPedidoMat_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When this returns False, DialogResult is left unchanged.
        If FechadoPeloUtilizador(Me, e) Then
            ' AndAlso short-circuits, so ApagarSaidas runs only if ApagarPedidosCompra returns
            ' True.
            If ApagarPedidosCompra() AndAlso ApagarSaidas() Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Else
                ' None marks a failure in either call, which is different from the Cancel result
                ' on success.
                Me.DialogResult = Windows.Forms.DialogResult.None
            End If
        End If
    End Sub
End Class
