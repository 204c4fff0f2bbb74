' Partial form class that holds the state shared by the rest of the form and builds the form's
' image list before the first display. The fields hold ObsaRen service objects, working records
' and paired Origem/Destino lists, all created when the form instance is created. The constructor
' shows a wait cursor and runs the designer setup. It then loads the keyed images and finally
' points the plugin database context at this product's connection string.
Imports System.Drawing.Font
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.ComponentModel
Partial Public Class RegUtilizador
    Inherits System.Windows.Forms.Form

    Public Alterar As Boolean = True
    ''' <summary>
    ''' Field initializers run before the body of Sub New, so each service object here reads
    ''' Principal.Produto at the moment the form is instantiated, not later.
    ''' </summary>
    Public BaseDados As New ObsaRen.DB With {.Produto = Principal.Produto}
    Public CSClientes As New ObsaRen.ListViewSorter
    Public CSDocumentos As New ObsaRen.ListViewSorter
    Public DscParam As New ObsaRen.DscParametros()
    Public DSCentrosCusto As New DataSet
    Public DSSistemas As New DataSet
    Public Ficheiros As New ObsaRen.Ficheiro()
    Public Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Public Idioma As Integer = 2
    Public Licenciamento As New ObsaRen.License With {.Produto = Principal.Produto}
    Public LogAudit As New ObsaRen.LogAudit With {.Produto = Principal.Produto}
    Public Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
    Public Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    Public PrdLicenciado As New ObsaRen.License.PrdLicenciamento
    Public CodIntDocCusto As String = String.Empty
    Public GravarPalavraPasse As Boolean = False
    Public NroEntidades As Integer = 0
    Public NroNormaMateriais As Integer = 0
    Public NroSistemas As Integer = 0
    Public NroTentativas As Integer = 0
    Public PalavraPasse As String = String.Empty
    Public PostoMwwWebDisp As Integer = 0
    ''' <summary>
    ''' RegCentroCusto and RegCentroCustoFinal are two distinct instances, so changing one record
    ''' never alters the other.
    ''' </summary>
    Public RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Public RegCentroCustoFinal As New ObsaRen.Parametros.CentroCusto
    Public RegFuncArmazens As New List(Of FuncArmazem)
    Public RegFuncionario As New ObsaRen.Parametros.Funcionario
    Public RegFuncTiposOT As New List(Of FuncTipoOT)
    Public RegHorTrab As New ObsaRen.Parametros.HorTrab
    Public RegRubrica As New ObsaRen.Parametros.Rubrica
    Public RegSistema As New ObsaRen.Parametros.Sistema
    Public LogFuncOrigem As New ObsaRen.LogFuncionario
    ''' <summary>
    ''' Every Origem/Destino pair below is built from two separate New expressions, so filling an
    ''' origin list leaves its destination partner untouched, and the reverse.
    ''' </summary>
    Public LogFuncDestino As New ObsaRen.LogFuncionario
    Public LogAcessosOrigem As New List(Of String)
    Public LogAcessosDestino As New List(Of String)
    Public LogCentrosCustoOrigem As New List(Of String)
    Public LogCentrosCustoDestino As New List(Of String)
    Public LogClientesOrigem As New List(Of String)
    Public LogClientesDestino As New List(Of String)
    Public LogSistemasOrigem As New List(Of String)
    Public LogSistemasDestino As New List(Of String)
    Public RegAlteracoes As New ObsaRen.RegAlteracoes


    Public Sub New()
        ' Set before InitializeComponent so the wait cursor is already showing while the designer
        ' controls are built; the constructor does not restore it.
        UseWaitCursor = True
        Cursor.Current = Cursors.WaitCursor
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        With ImageList
            .Images.Add("0", My.Resources.OrgFuncional)
            .Images.Add("1", My.Resources.TipTrabalho)
            .Images.Add("2", My.Resources.NormaMat)
            .Images.Add("3", My.Resources.TipDocumento)
            .Images.Add("4", My.Resources.Rubricas)
            .Images.Add("5", My.Resources.PastaFechada)
            .Images.Add("6", My.Resources.PastaFechadaIndisp)
            .Images.Add("7", My.Resources.PastaAberta)
            .Images.Add("8", My.Resources.PastaAbertaIndisp)
            .Images.Add("9", My.Resources.Objecto)
            .Images.Add("10", My.Resources.ObjectoIndisp)
            .Images.Add("11", My.Resources.ObjectoInactivo)
            .Images.Add("12", My.Resources.OTVerde)
            .Images.Add("13", My.Resources.OTAmarela)
            .Images.Add("14", My.Resources.OTVermelha)
            .Images.Add("15", My.Resources.OTEmCurso)
            .Images.Add("16", My.Resources.OTTerminada)
            .Images.Add("17", My.Resources.Custo)
            .Images.Add("18", My.Resources.CustoVerde)
            .Images.Add("19", My.Resources.CustoAmarelo)
            .Images.Add("20", My.Resources.CustoVermelho)
            .Images.Add("21", My.Resources.RegAbast)
            .Images.Add("22", My.Resources.RegMaoObra)
            .Images.Add("23", My.Resources.RegArtigo)
            .Images.Add("24", My.Resources.RegOutro)
            .Images.Add("25", My.Resources.Organograma)
            .Images.Add("26", My.Resources.CenCusto)
            ' Key "27" holds the same resource as key "6".
            .Images.Add("27", My.Resources.PastaFechadaIndisp)
        End With


        ' Assigned through the type rather than an instance, so every user of TorneLinContext in
        ' the process picks up this connection string. It runs after InitializeComponent, after
        ' the plugin controls CBPerfisUtilizador and EditorAcessos have been created.
        PluginAcessos.DB.TorneLinContext.ConnectionString = Propriedades.Conexão

    End Sub
End Class
