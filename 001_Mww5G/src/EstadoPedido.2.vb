' Windows form that holds the state of a maintenance request: its code, origin state, interventor,
' completion flags, parameter records, list-view sorters and previous and limit meter readings.
' Its helper objects are all created when the form is built, each given the product value read
' from Principal.Produto at that moment. The constructor registers the status and message icons in
' ImageList under string keys. When the user closes the form, the closing handler calls
' ApagarOrdensTrabalho and records its outcome in DialogResult.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ObsaRen
Imports PluginAcessos
Imports WinCtrl

Partial Public Class EstadoPedido
    Inherits System.Windows.Forms.Form

    Private ReadOnly DscParam As DscParametros = New DscParametros
    ''' <summary>
    ''' Each helper receives Principal.Produto through its initializer, so all of them share the
    ''' product value that is current when the form is created.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Parque As New Parque With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    Private ReadOnly Trabalhos As New Trabalhos With {.Produto = Principal.Produto}

    Private Alterar As Boolean = True
    Private Ficheiros As New Ficheiro
    Private Idioma As Integer = 2

    Private Reg As Integer = 0
    Private TotalReg As Integer = 0

    ''' <summary>
    ''' All eight price and margin flags start as False.
    ''' </summary>
    Private RegMargemArtigos As Boolean = False
    Private RegMargemMaoObra As Boolean = False
    Private RegMargemOutros As Boolean = False
    Private RegMargemTotal As Boolean = False
    Private RegPrecoArtigos As Boolean = False
    Private RegPrecoMaoObra As Boolean = False
    Private RegPrecoOutros As Boolean = False
    Private RegPrecoTotal As Boolean = False

    Private RegCausa As New Parametros.Causa
    Private RegCentroCusto As New Parametros.CentroCusto
    Private RegFuncionario As New Parametros.Funcionario
    Private RegOrgao As New Parametros.Orgao
    Private RegSintoma As New Parametros.Sintoma
    Private RegSistema As New Parametros.Sistema

    'Declara uma nova instância de acções para o ListView
    Private ReadOnly CSArtigos As New ListViewSorter
    Private ReadOnly CSDocumentos As New ListViewSorter
    Private ReadOnly CSMaoObra As New ListViewSorter
    Private ReadOnly CSMensagens As New ListViewSorter
    Private ReadOnly CSOrcDocumentos As New ListViewSorter
    Private ReadOnly CSOT As New ListViewSorter
    Private ReadOnly CSOutros As New ListViewSorter

    Private CodIndisp As Integer = -1
    Private CodPedido As String = String.Empty 'Código do Pedido
    Private EstadoOrigem As String = String.Empty 'Estado Origem do Pedido
    Private Interventor As String = String.Empty 'Código do Interventor
    Private NovoPedido As Boolean = True 'Reporte de Novo Pedido para Aprovação
    ''' <summary>
    ''' Created empty at construction, so the field is never Nothing until something replaces it.
    ''' </summary>
    Private ParamPedido As New PedidosManParam 'Parametrização dos Pedidos de Manutenção
    Private PedConcluido As Boolean = False 'Pedido Concluído
    Private TituloParams As New List(Of PTsTitulo)

    Private RegAntContador As Double = 0
    Private RegAntInicial As Double = 0
    Private RegAntParcial As Double = 0
    Private RegAntTotal As Double = 0
    ''' <summary>
    ''' ReadOnly fields can only be set in a constructor, and the shown constructor leaves these
    ''' three untouched, so they stay at Double.MaxValue.
    ''' </summary>
    Private ReadOnly RegFContador As Double = Double.MaxValue
    Private ReadOnly RegFInicial As Double = Double.MaxValue
    Private ReadOnly RegFParcial As Double = Double.MaxValue

    ''' <summary>
    ''' ReadOnly fixes only the list reference; items can still be added or removed.
    ''' </summary>
    Private ReadOnly ListaOTSel As New List(Of String)

    Public Sub New()
        InitializeComponent()
        ' Keys are the strings "0" to "10", so any lookup by ImageKey must use these exact
        ' strings.
        With ImageList
            .Images.Add("0", My.Resources.OTVerde)
            .Images.Add("1", My.Resources.OTAmarela)
            .Images.Add("2", My.Resources.OTVermelha)
            .Images.Add("3", My.Resources.OTEmCurso)
            .Images.Add("4", My.Resources.OTTerminada)
            .Images.Add("5", My.Resources.OTDataLimite)
            .Images.Add("6", My.Resources.MailAberto)
            .Images.Add("7", My.Resources.Mail)
            .Images.Add("8", My.Resources.ObjectoInactivo)
            .Images.Add("9", My.Resources.OTEncerrada)
            .Images.Add("10", My.Resources.OTLaranja)
        End With
    End Sub

    Private Sub EstadoPedido_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            ' DialogResult becomes Cancel when ApagarOrdensTrabalho returns True and None
            ' otherwise, so a caller using ShowDialog can tell which outcome occurred.
            If ApagarOrdensTrabalho() Then
                DialogResult = DialogResult.Cancel
            Else
                DialogResult = DialogResult.None
            End If
        End If
    End Sub
End Class
