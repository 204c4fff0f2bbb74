' Partial Windows Forms class that holds the form's helper objects, list sorters, log records and
' running totals, and handles setup and closing. The constructor fills the ImgPreparacoes image
' list and sets the starting image of PrepVer. On a close that FechadoPeloUtilizador accepts, the
' form's Tag chooses the path: the "IncluirFMP" and "RepetirFMP" modes call ApagarFMP, and any
' other mode calls GravarFMPCusto when Aplicar is enabled.
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms.DataVisualization.Charting
Imports WindowsControl
Imports ObsaRen

Partial Public Class RegFMP
    Inherits System.Windows.Forms.Form

    Public WithEvents LVPontosLeitura As WindowsControl.ListViewMWW
    Public WithEvents LVFerramentas As WindowsControl.ListViewMWW

    Private ReadOnly DscParam As New DscParametros
    ''' <summary>
    ''' These helpers all take Produto from Principal.Produto when the field initializers run, so
    ''' Principal.Produto must already be set when the form is created.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly LogAudit As New LogAudit With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Parque As New Parque With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    Private Alterar As Boolean = True
    Private DscFicha As New DscIdioma
    Private DscTarefa As New DscIdioma
    Private Ficheiros As New Ficheiro
    Private Idioma As Integer = 2
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    Private ReadOnly ImgCollapse As Image = My.Resources.Collapse
    Private ReadOnly ImgExpand As Image = My.Resources.Expand
    Private ObjPreparacoes As String = String.Empty
    Private RegTipoTrabalho As New Parametros.TipoTrabalho
    ''' <summary>
    ''' Each sorter is read-only, so one instance is kept for the whole life of the form.
    ''' </summary>
    Private ReadOnly CSPreparacoes As New ListViewSorter
    Private ReadOnly CSMaoObra As New ListViewSorter
    Private ReadOnly CSArtigos As New ListViewSorter
    Private ReadOnly CSOutros As New ListViewSorter
    Private ReadOnly CSPontosLeitura As New ListViewSorter
    Private ReadOnly CSFerramentas As New ListViewSorter
    Private ReadOnly CSDocumentos As New ListViewSorter
    Private Biblioteca As New Biblio
    Private CodFicha As Integer = 0
    Private CustoTotal As Double = 0
    Private HH As Double = 0
    Private NextFMP As String = String.Empty
    Private LogFMPOrigem As New LogFichas
    Private LogFMPDestino As New LogFichas
    Private LogPrepOrigem As New List(Of LogTarefasFicha)
    Private LogPrepDestino As New List(Of LogTarefasFicha)
    Private RegAlteracoes As New ObsaRen.RegAlteracoes

    Public Sub New()

        ' Chamada necessária para o designer.
        InitializeComponent()

        ' Adicione qualquer inicialização após a chamada InitializeComponent.
        Dim ListaImagem As ImageList = ImgPreparacoes
        ' Images are added in key order "0" to "5", so each image's string key equals its index in
        ' the list.
        With ListaImagem
            .Images.Add("0", My.Resources.Expand)
            .Images.Add("1", My.Resources.Collapse)
            .Images.Add("2", My.Resources.OTVerde)
            .Images.Add("3", My.Resources.OTAmarela)
            .Images.Add("4", My.Resources.OTVermelha)
            .Images.Add("5", My.Resources.OTCinzento)
        End With
        ' PrepVer starts with the expand image, the same resource stored under key "0".
        PrepVer.Image = ImgExpand

    End Sub

    Private Sub FMP_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            ' Or evaluates both comparisons, so the Tag is compared against both strings every
            ' time.
            If Me.Tag = "IncluirFMP" Or Me.Tag = "RepetirFMP" Then
                If ApagarFMP() Then
                    ' A True from ApagarFMP gives the close a Cancel result.
                    DialogResult = DialogResult.Cancel
                Else
                    ' A False from ApagarFMP clears the result and leaves the handler, so nothing
                    ' else runs.
                    DialogResult = DialogResult.None
                    Exit Sub
                End If
            Else
                ' In any other Tag mode, GravarFMPCusto is called only while Aplicar is enabled.
                If Aplicar.Enabled Then GravarFMPCusto()
            End If
        End If
    End Sub

End Class
