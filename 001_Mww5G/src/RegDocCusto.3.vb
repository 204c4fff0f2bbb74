' Holds the RegDocCusto form's shared state and helper objects, loads the list icons when the form
' is built, and on closing chooses what to do with the document from the form's Tag. Helpers that
' take a Produto all receive Principal.Produto, so they share one product setting.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports ObsaRen

Partial Public Class RegDocCusto
    Inherits System.Windows.Forms.Form

    Public WithEvents LVDocumentos As WindowsControl.ListViewMWW

    Private ReadOnly CSDocumentos As ListViewSorter = New ListViewSorter
    Private ReadOnly CSListagem As ListViewSorter = New ListViewSorter
    Private ReadOnly CSListagemIVA As ListViewSorter = New ListViewSorter
    Private ReadOnly DscParam As DscParametros = New DscParametros
    ''' <summary>
    ''' These initialisers run once per form instance, so a later change to Principal.Produto does
    ''' not reach these helpers.
    ''' </summary>
    Private ReadOnly Encomendas As Encomendas = New Encomendas With {.Produto = Principal.Produto}
    Private ReadOnly Funções As Functions = New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As ObsaRen.License = New ObsaRen.License With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As Parametros = New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As Properties = New Properties With {.Produto = Principal.Produto}
    Private ReadOnly Trabalhos As Trabalhos = New Trabalhos With {.Produto = Principal.Produto}
    Private Alterar As Boolean = True
    Private CodDocCusto As String = String.Empty
    Private CodDocCustoBD As String = String.Empty
    Private CodIntDocCusto As String = String.Empty
    Private DocArquivado As Boolean = False
    Private Ficheiros As Ficheiro = New Ficheiro()
    Private Idioma As Integer = 2
    Private RegEncomenda As Parametros.Encomenda = New Parametros.Encomenda
    Private RegMoedaDocCusto As Parametros.Moeda = New Parametros.Moeda
    Private RegTipoDocumento As Parametros.TipoDocumento = New Parametros.TipoDocumento
    Public ArtigosNovos As List(Of Integer) = New List(Of Integer)
    Private ReadOnly CodEncomenda As List(Of String) = New List(Of String)
    Private CodIntEncomenda As Integer = -1

    Public Sub New()
        InitializeComponent()
        ' Icons are stored under string keys "0" to "6"; keys "0" and "5" use the same RegAbast
        ' image.
        With ImageList
            .Images.Add("0", My.Resources.RegAbast)
            .Images.Add("1", My.Resources.RegArtigo)
            .Images.Add("2", My.Resources.RegArtigoBloq)
            .Images.Add("3", My.Resources.RegMaoObra)
            .Images.Add("4", My.Resources.RegOutro)
            .Images.Add("5", My.Resources.RegAbast)
            .Images.Add("6", My.Resources.RegAbastBloq)
        End With
    End Sub

    Private Sub RegDocCusto_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Nothing below runs unless FechadoPeloUtilizador returns True.
        If FechadoPeloUtilizador(Me, e) Then
            If Me.Tag = "AbrirCusto" Then
                ' CodDocCusto is reset to CodDocCustoBD first, so the save and value update below
                ' work on that code and not on any later change to CodDocCusto.
                CodDocCusto = CodDocCustoBD
                GravarItemsCusto()
                ActualizarValorDocumentoCusto()
                Me.DialogResult = DialogResult.Cancel
            End If
            ' This check is separate from the one above, so a Tag matching neither value leaves
            ' DialogResult untouched.
            If Me.Tag = "IncluirCusto" Then
                If ApagarDocumentoCusto() Then
                    Me.DialogResult = DialogResult.Cancel
                Else
                    ' A failed delete leaves DialogResult at None instead of Cancel, so the two
                    ' outcomes stay distinguishable.
                    Me.DialogResult = DialogResult.None
                End If
            End If
        End If
    End Sub

End Class
