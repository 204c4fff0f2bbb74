' Windows Forms window for registering an order record, whose behaviour here is split between
' construction, shared state and close-time cleanup. The constructor fills three image lists with
' icons and sets the three expand toggles. The fields hold helpers bound to the current
' Principal.Produto, per-list sorters and working state filled in while the form is open. On
' close, the form may delete the record or refresh automatic parameters, then removes every
' CalibraPTs link recorded in ListaPTSel.
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    Private ReadOnly DscParam As New DscParametros

    ''' <summary>
    ''' Each helper takes Principal.Produto once, when the form instance is created, and the same
    ''' instance is kept for the form's lifetime.
    ''' </summary>
    Private ReadOnly Encomendas As New Encomendas With {.Produto = Principal.Produto}
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly LogAudit As New LogAudit With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Parque As New Parque With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    Private ReadOnly Trabalhos As New Trabalhos With {.Produto = Principal.Produto}
    Private ReadOnly ImgCollapse As Image = My.Resources.Collapse, ImgExpand As Image = My.Resources.Expand

    ''' <summary>
    ''' Alterar starts True, and the date fields below start at Date.MinValue until they are
    ''' assigned.
    ''' </summary>
    Private Alterar As Boolean = True
    Private Ficheiros As New Ficheiro
    Private Idioma As Integer = 2
    Private Reg As Integer = 0, TotalReg As Integer = 0

    'Parâmetros Gerais
    Private RegCausa As New Parametros.Causa
    Private RegCentroCusto As New Parametros.CentroCusto
    Private RegContrato As New Parametros.Contrato
    Private RegFuncionario As New Parametros.Funcionario
    Private RegMotRepro As New Parametros.MotRepro
    Private RegOrgao As New Parametros.Orgao
    Private RegProjecto1 As Functions.Projecto = Nothing, RegProjectoOrigem As Functions.Projecto = Nothing
    Private RegSintoma As New Parametros.Sintoma
    Private RegSistema As New Parametros.Sistema
    Private RegTempos As New Functions.Tempos
    Private RegTipoTrabalho As New Parametros.TipoTrabalho
    Private RegTrabPendente As New Parametros.TrabPendente

    ''' <summary>
    ''' One sorter per list view, so each list keeps its own sort column and direction.
    ''' </summary>
    Private ReadOnly CSPDocumentos As New ListViewSorter
    Private ReadOnly CSRDocumentos As New ListViewSorter
    Private ReadOnly CSPFerramentas As New ListViewSorter
    Private ReadOnly CSRFerramentas As New ListViewSorter
    Private ReadOnly CSPMaoObra As New ListViewSorter
    Private ReadOnly CSRMaoObra As New ListViewSorter
    Private ReadOnly CSPMateriais As New ListViewSorter
    Private ReadOnly CSRMateriais As New ListViewSorter
    Private ReadOnly CSNotas As New ListViewSorter
    Private ReadOnly CSPOutros As New ListViewSorter
    Private ReadOnly CSROutros As New ListViewSorter
    Private ReadOnly CSPedidos As New ListViewSorter
    Private ReadOnly CSPontosLeitura As New ListViewSorter
    Private ReadOnly CSPreparacoes As New ListViewSorter
    Private EstadoOrigem As String = String.Empty, EstadoWEB As String = String.Empty
    Private FichaOT As New OTPeriodicidade
    Private HoraProgFimAlterada As Boolean = False
    ''' <summary>
    ''' ListaPTSel collects identifiers whose CalibraPTs rows for this record are deleted when the
    ''' form closes.
    ''' </summary>
    Private ReadOnly ListaPTObs As New List(Of ObsPedido)
    Private ReadOnly ListaPTSel As New List(Of String)
    Private ReadOnly ListaResp As New List(Of OTResp)
    Private OTParam As New OTParam
    Private OTTerminada As Boolean = False, ParamAuto As Boolean = False, RegIndisponibilidade As Boolean = False, TituloAuto As Boolean = False
    Private TituloParams As New List(Of PTsTitulo)
    Private ProximaPrep As Boolean = False
    ''' <summary>
    ''' Each of these dates starts at Date.MinValue, so a value that was never set can be told apart
    ''' from an assigned date.
    ''' </summary>
    Private DataFunInserir As Date = Date.MinValue, DataFunEmitir As Date = Date.MinValue, DataFunReprogramar As Date = Date.MinValue, DataFunTerminar As Date = Date.MinValue, DataFunNaoRealizar As Date = Date.MinValue, DataFunEncerrar As Date = Date.MinValue, DataFunReverter As Date = Date.MinValue

    Public Accao As String = String.Empty
    Public LinkContrato As New Parametros.Contrato
    Public LinkPedido As New LinkPedMan
    Public LinkTarefas As New List(Of LinkTrfPendentes)
    Private RegFimTot As New Functions.ObjOT
    ''' <summary>
    ''' With As New on a multi-name declaration, each name gets its own separate instance, so origin
    ''' and destination never share one object.
    ''' </summary>
    Private LogOTOrigem, LogOTDestino As New LogCalibra
    Private ReadOnly LogPrepOrigem, LogPrepDestino As New List(Of LogTarefasOTS)
    Private RegAlteracoes As New ObsaRen.RegAlteracoes

    Public Sub New()
        InitializeComponent()

        ' Icons are added under the string keys "0" upward, so a list item can pick its icon by
        ' ImageKey.
        Dim imagensPed As ImageList = ImageListPed
        imagensPed.Images.Add("0", My.Resources.OTCinzento)
        imagensPed.Images.Add("1", My.Resources.OTVerde)
        imagensPed.Images.Add("2", My.Resources.OTAmarela)
        imagensPed.Images.Add("3", My.Resources.OTVermelha)
        imagensPed.Images.Add("4", My.Resources.ObjectoInactivo)
        imagensPed.Images.Add("5", My.Resources.OTEmCurso)
        imagensPed.Images.Add("6", My.Resources.PedAtendido)
        imagensPed.Images.Add("7", My.Resources.OTEncerrada)
        imagensPed.Images.Add("8", My.Resources.Orcamentos)
        Dim imagensReg As ImageList = ImageListReg
        imagensReg.Images.Add("0", My.Resources.RegAbast)
        imagensReg.Images.Add("1", My.Resources.RegArtigo)
        imagensReg.Images.Add("2", My.Resources.RegArtigoBloq)
        imagensReg.Images.Add("3", My.Resources.RegMaoObra)
        imagensReg.Images.Add("4", My.Resources.RegOutro)
        Dim imagensTarefas As ImageList = ImageListTarefas
        imagensTarefas.Images.Add("0", My.Resources.TarefaNR)
        imagensTarefas.Images.Add("1", My.Resources.TarefaOK)
        imagensTarefas.Images.Add("2", My.Resources.TarefaNOK)
        ' All three toggles open showing the expand image, and ImgCollapse is the other image,
        ' loaded once at construction.
        PedidosVer.Image = ImgExpand
        PrepVer.Image = ImgExpand
        NotaVer.Image = ImgExpand
    End Sub

    Private Sub RegOT_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' These branches run only when FechadoPeloUtilizador reports a user-initiated close.
        If FechadoPeloUtilizador(Me, e) Then
            If Me.Tag.ToString.StartsWith("IncluirOT") Or Me.Tag = "RepetirOT" Then
                ' In include or repeat mode, DialogResult becomes Cancel when ApagarOT returns
                ' True and None otherwise.
                DialogResult = If(ApagarOT(), DialogResult.Cancel, DialogResult.None)
            ElseIf ParamAuto Then
                ActualizarParametrosAutomaticos()
            End If
        End If
        ' This check runs on every close, user-initiated or not, when any result list (labour,
        ' materials, others) has rows. If ParamAuto is set and the branch above also ran, the
        ' update is called a second time.
        If LVRMaoObra.Items.Count <> 0 Or LVRMateriais.Items.Count <> 0 Or LVROutros.Items.Count <> 0 Then
            If ParamAuto Or (EstadoOT.Tag = "TM" Or EstadoOT.Tag = "HI") Then
                'Actualizar os Parametros Automáticos
                ActualizarParametrosAutomaticos()
            End If
        End If

        Dim SQL As String
        ' One DELETE is issued per entry, and both the record code from CodOT.Tag and each entry
        ' pass through FixString before being placed in the statement.
        For Each PTSel As String In ListaPTSel
            'retirar a ligação associada
            SQL = "DELETE FROM CalibraPTs WHERE CodOrdClb = '" & Funções.FixString(CStr(CodOT.Tag)) & "' AND NroPedTrb = '" & Funções.FixString(PTSel) & "'"
            Funções.BDDelete(SQL)
        Next
        ' Clearing the list after the deletes keeps a later close from issuing them again.
        ListaPTSel.Clear()

        ' RegMotProgramado is reset on every close, whichever branch ran above.
        RegMotProgramado = False
    End Sub
End Class
