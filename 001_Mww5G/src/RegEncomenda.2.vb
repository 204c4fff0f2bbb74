' Declares the state behind an order-registration window: helper objects, the current record
' position, lookup records and one list-view sorter for each list. All helpers are created with
' the same `Principal.Produto`, so they work on the same product. The constructor adds ten status
' and item icons to the shared image list and shows the notes panel toggle as expandable. On a
' user close in include or repeat mode, the order is passed to `ApagarEncomenda` before the form
' finishes closing.
Imports ObsaRen

Partial Public Class RegEncomenda
  Inherits System.Windows.Forms.Form

  Private ReadOnly DscParam As New DscParametros
  ''' <summary>
  ''' Field initializers run when the form is constructed, so `Principal.Produto` must already be
  ''' set by then.
  ''' </summary>
  Private ReadOnly Encomendas As New ObsaRen.Encomendas With {.Produto = Principal.Produto}
  Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
  Private ReadOnly Licenciamento As New License With {.Produto = Principal.Produto}
  Private ReadOnly Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
  Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
  ''' <summary>
  ''' The two images are held once so the notes toggle can switch between them. It starts on the
  ''' expand image.
  ''' </summary>
  Private ReadOnly ImgCollapse As Image = My.Resources.Collapse
  Private ReadOnly ImgExpand As Image = My.Resources.Expand

  Private Alterar As Boolean = True
  Private EncParam As New EncomendasParam
  Private Idioma As Integer = 2
  Private Reg As Integer = 0
  Private TotalReg As Integer = 0
  Private ControlFocusArtigos As String = String.Empty
  Private ControlFocusOutros As String = String.Empty

  Private RegCondPagamento As New ObsaRen.Parametros.CondPagamento
  Private RegLocalEntrega As New ObsaRen.Parametros.LocalEntrega
  Private RegMoeda As New ObsaRen.Parametros.Moeda
  Private RegResponsavel As New ObsaRen.Parametros.Funcionario
  Private RegTipoEncomenda As New ObsaRen.Parametros.TipoEncomenda
  Private EncAnulada As Boolean = False
  Private EstadoOrigem As String = String.Empty
  Private Ficheiros As New Ficheiro

  Private ReadOnly Fornecedores As New List(Of String)
  Private ReadOnly NotasAdc As New List(Of NotaAdc)

  Private ReadOnly CSArtigosEnc As New ListViewSorter
  Private ReadOnly CSArtigosRec As New ListViewSorter
  Private ReadOnly CSConsultas As New ListViewSorter
  Private ReadOnly CSCustos As New ListViewSorter
  Private ReadOnly CSDocumentos As New ListViewSorter
  Private ReadOnly CSNotasAdc As New ListViewSorter
  Private ReadOnly CSOutrosEnc As New ListViewSorter
  Private ReadOnly CSOutrosRec As New ListViewSorter
  Private ReadOnly CSPedidos As New ListViewSorter

  Public Accao As String = String.Empty

  Public Sub New()

    InitializeComponent()

    ' The icons are stored under the string keys "0" to "9", so items can select them by key.
    Dim IL As System.Windows.Forms.ImageList = ImageList
    IL.Images.Add("0", My.Resources.OTCinzento)
    IL.Images.Add("1", My.Resources.OTAmarela)
    IL.Images.Add("2", My.Resources.OTVerde)
    IL.Images.Add("3", My.Resources.RegArtigo)
    IL.Images.Add("4", My.Resources.RegArtigoBloq)
    IL.Images.Add("5", My.Resources.RegOutro)
    IL.Images.Add("6", My.Resources.ObjectoInactivo)
    IL.Images.Add("7", My.Resources.OTEmCurso)
    IL.Images.Add("8", My.Resources.Objecto)
    IL.Images.Add("9", My.Resources.OTTerminada)

    NotaAdcVer.Image = ImgExpand

  End Sub

  Private Sub RegEncomenda_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    ' Only user-initiated closes in "IncluirEncomenda…" or "RepetirEncomenda" mode are handled. A
    ' successful `ApagarEncomenda` reports Cancel. Otherwise the result is set to None.
    If FechadoPeloUtilizador(Me, e) Then
      If Tag.ToString.StartsWith("IncluirEncomenda") Or
         Tag = "RepetirEncomenda" Then
        If ApagarEncomenda() Then
          DialogResult = DialogResult.Cancel
        Else
          DialogResult = DialogResult.None
        End If
      End If
    End If

  End Sub

End Class
