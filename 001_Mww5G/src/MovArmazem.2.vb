' Holds the shared state of a stock-movement form: helper objects that take the main product
' setting, one eagerly created instance of each sub-form, and filter, module and status fields.
' Its constructor runs designer setup and then fills the form's image list with keyed icons.
Option Strict Off

Imports System.Collections.Generic
Imports System.ComponentModel

Imports System.Data.OleDb
Imports GalteTra
Imports GalteTra.Database
Imports ObsaRen

Imports ObjectListView
Imports System.Windows.Forms

Partial Public Class MovArmazem
    Inherits Form

    Public CSListagem As New ListViewSorter()
    Public DscParam As New DscParametros()
    ''' <summary>
    ''' Principal.Produto is read once, when this form is constructed, so a later change to it does
    ''' not reach these helpers.
    ''' </summary>
    Public Encomendas As New Encomendas() With {.Produto = Principal.Produto}
    Public Funções As New Functions() With {.Produto = Principal.Produto}
    Public Licenciamento As New ObsaRen.License() With {.Produto = Principal.Produto}
    Public Materiais As New Materiais() With {.Produto = Principal.Produto}
    Public Propriedades As New Properties() With {.Produto = Principal.Produto}

#Region "Ficheiros que serão dispensados"
    ''' <summary>
    ''' Each sub-form is created together with this form, one instance per form.
    ''' </summary>
    Public FConjuntoDevolucoesArmazem As New ConjuntoDevolucoesArmazem
    Public FConjuntoDevolucoesFornecedores As New ConjuntoDevolucoesFornecedores
    Public FConjuntoEntrada As New ConjuntoEntrada
    Public FConjuntoEntradaArtigo As New ConjuntoEntradaArtigo
    Public FConjuntoInventario As New ConjuntoInventario
    Public FConjuntoSaidasArmazemAbastecimento As New ConjuntoRegAbastecimento
    Public FConjuntoSaidasArmazemArtigo As New ConjuntoRegArtigos
    Public FConjuntoTransfer As New ConjuntoTransfer
#End Region

    Public CodIntInventarioLotes As New List(Of Int32)

    Public DSEncomendas As New DataSet

    ''' <summary>
    ''' Starts at -1 rather than 0, so a real code is only present once something assigns it.
    ''' </summary>
    Public CodIntInventarioVal As Int32 = -1

    Public Idioma As Int32 = 2

    Public ModuloDevolucoes As String = String.Empty

    Public ModuloEntradas As String = String.Empty

    Public PosRatoEntradas As Boolean = False

    Public PosReatoEntradasArtigos As Boolean = False

    Public CondRegistos As String = String.Empty
    Public CondRegistosImp As String = String.Empty
    Public CondRegImprimir As String = String.Empty
    Public NRegistos As String = String.Empty
    Public RegConsolidado As Boolean = False

    ''' <summary>
    ''' Runs designer setup first, then loads the icons, so the image list exists before images are
    ''' added.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Dim imageListSmall As System.Windows.Forms.ImageList
        ' ImageList is a reference type, so images added through this local go into the form's own
        ' list.
        imageListSmall = ImageList
        ' Icons are stored under the string keys "0" to "8", so items pick an icon by key text
        ' such as "5", not by numeric index.
        imageListSmall.Images.Add("0", My.Resources.RegArtigo)
        imageListSmall.Images.Add("1", My.Resources.RegArtigoBloq)
        imageListSmall.Images.Add("2", My.Resources.Entradas)
        imageListSmall.Images.Add("3", My.Resources.Saidas)
        imageListSmall.Images.Add("4", My.Resources.Transferencia)
        imageListSmall.Images.Add("5", My.Resources.Inventario)
        imageListSmall.Images.Add("6", My.Resources.RegAbast)
        imageListSmall.Images.Add("7", My.Resources.RegAbastBloq)
        imageListSmall.Images.Add("8", My.Resources.Devolver)
    End Sub

End Class
