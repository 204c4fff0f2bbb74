' Sets up a Windows Forms dialog's icon catalogue and its Escape shortcut. The constructor lets
' InitializeComponent build the designer parts, then fills two image lists. In both lists the
' string keys run from "0" upward in insertion order, so other code can choose an icon by key or
' by index. The helper objects and selection fields below are shared state for the rest of the
' partial class. In this code only CódigoViatura is written, on Escape, just before the form is
' cancelled.
Imports ObsaRen.Parametros


Partial Public Class Param4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so handlers in the class can attach to it with Handles. Its keys do not
    ''' match those of ImageList: key "28" is NormaMat there but OTEmCursoAtrasado26 here.
    ''' </summary>
    Public WithEvents ImageList7 As System.Windows.Forms.ImageList

    ''' <summary>
    ''' Each list view gets its own sorter instance, so any state held by one sorter is not shared
    ''' with the other.
    ''' </summary>
    Private ReadOnly CSParam As New ObsaRen.ListViewSorter  'ListView Artigos Param
    Private ReadOnly CSSubstitutos As New ObsaRen.ListViewSorter
    Private ReadOnly DscParam As New ObsaRen.DscParametros  'Funções de Utilizador que gerem os Templates dos Parâmetros
    Private ReadOnly Funções As New ObsaRen.Functions 'Funções de utilizador
    Private ReadOnly Materiais As New ObsaRen.Materiais
    Private ReadOnly Parametros As New ObsaRen.Parametros
    Private ReadOnly Propriedades As New ObsaRen.Properties
    Private ReadOnly Trabalhos As New ObsaRen.Trabalhos

    ''' <summary>
    ''' Stays empty in this code until Escape copies the object code's Tag into it.
    ''' </summary>
    Private CódigoViatura As String = String.Empty
    Private Idioma As Integer = 2
    Private ModoVisualizacaoArtigosTV As String = "NormaMateriais"
    Private ModoVisualizacaoObjectosTV As String = "Sistemas"
    Private RegArmazem As New ObsaRen.Parametros.Armazem
    Private SelEncEmitidas As Boolean = True
    Private SelEncFornecedor As String = String.Empty
    Private SelEncTerminadas As Boolean = True
    ''' <summary>
    ''' ReadOnly with an empty initializer, so only a constructor can give it another value; SelOT
    ''' below follows the same rule.
    ''' </summary>
    Private ReadOnly SelObjecto As String = String.Empty
    Private ReadOnly SelOT As String = String.Empty
    Private CondEncomenda As String = String.Empty
    Private CondFuncionario As String = String.Empty
    Private CondOT As String = String.Empty
    ''' <summary>
    ''' Public, so code outside the form can set the main object directly.
    ''' </summary>
    Public ObjPrincipal As String = String.Empty
    Private OTParam As New ObsaRen.OTParam
    Public InfoProjecto As New Projecto

    ''' <summary>
    ''' InitializeComponent must run before the With blocks, because a With on a list that is still
    ''' Nothing would throw NullReferenceException at the first Images.Add.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        ' Keys "0" to "52" are added in order, so each key equals its index and the list ends with
        ' 53 entries. Some images repeat under several keys, for example NormaMat at "2", "28" and
        ' "37", so those keys show the same icon.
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
            .Images.Add("27", My.Resources.PastaFechadaIndisp)
            .Images.Add("28", My.Resources.NormaMat)
            .Images.Add("29", My.Resources.Utilizador)
            .Images.Add("30", My.Resources.PlanManut)
            .Images.Add("31", My.Resources.UtilizadorInactivo)
            .Images.Add("32", My.Resources.OTDataLimite)
            .Images.Add("33", My.Resources.Armazem)
            .Images.Add("34", My.Resources.ArtigoVerde)
            .Images.Add("35", My.Resources.ArtigoAmarelo)
            .Images.Add("36", My.Resources.ArtigoVermelho)
            .Images.Add("37", My.Resources.NormaMat)
            .Images.Add("38", My.Resources.TipEncomenda)
            .Images.Add("39", My.Resources.OTCinzento)
            .Images.Add("40", My.Resources.OTEncerrada)
            .Images.Add("41", My.Resources.RegArtigoBloq)
            .Images.Add("42", My.Resources.Arquivar)
            .Images.Add("43", My.Resources.EncRecPar)
            .Images.Add("44", My.Resources.EncRecTot)
            .Images.Add("45", My.Resources.ObjectoManut)
            .Images.Add("46", My.Resources.ObjectoIndispManut)
            .Images.Add("47", My.Resources.Clientes)
            .Images.Add("48", My.Resources.Localizacoes)
            .Images.Add("49", My.Resources.OTLaranja)
            .Images.Add("50", My.Resources.EncPreparada)
            .Images.Add("51", My.Resources.EncPreparacao)
            .Images.Add("52", My.Resources.TipObjecto)
        End With

        ' Uses the same key-equals-index scheme but holds only 52 entries, "0" to "51", with
        ' different icons for many keys. Moving a control from ImageList to ImageList7 therefore
        ' changes what a given key shows: key "9" becomes ObjAtivoDisp instead of Objecto, and key
        ' "52" has no entry here.
        With ImageList7
            .Images.Add("0", My.Resources.OrgFuncional)
            .Images.Add("1", My.Resources.TipTrabalho)
            .Images.Add("2", My.Resources.Stock26)
            .Images.Add("3", My.Resources.TipDocumento)
            .Images.Add("4", My.Resources.Rubricas)
            .Images.Add("5", My.Resources.PastaFechada)
            .Images.Add("6", My.Resources.PastaFechadaIndisp)
            .Images.Add("7", My.Resources.PastaAberta)
            .Images.Add("8", My.Resources.PastaAbertaIndisp)
            .Images.Add("9", My.Resources.ObjAtivoDisp)
            .Images.Add("10", My.Resources.ObjAtivoIndisp)
            .Images.Add("11", My.Resources.ObjInativo)
            .Images.Add("12", My.Resources.OTPlaneadoVerde26)
            .Images.Add("13", My.Resources.OTPlaneadoAmarelo26)
            .Images.Add("14", My.Resources.OTPlaneadoVermelho26)
            .Images.Add("15", My.Resources.OTEmCurso26)
            .Images.Add("16", My.Resources.OTterminado26)
            .Images.Add("17", My.Resources.CustoNadaImputado26)
            .Images.Add("18", My.Resources.CustoImputado26)
            .Images.Add("19", My.Resources.CustoParcialImputado26)
            .Images.Add("20", My.Resources.CustoSobreImputado26)
            .Images.Add("21", My.Resources.RegAbast)
            .Images.Add("22", My.Resources.ItemMaoObra26)
            .Images.Add("23", My.Resources.ItemArtigo26)
            .Images.Add("24", My.Resources.ItemOutro26)
            .Images.Add("25", My.Resources.Organograma)
            .Images.Add("26", My.Resources.CenCusto)
            .Images.Add("27", My.Resources.PastaFechadaIndisp)
            .Images.Add("28", My.Resources.OTEmCursoAtrasado26)
            .Images.Add("29", My.Resources.ItemArtigoSaida26)
            .Images.Add("30", My.Resources.StockVerde26)
            .Images.Add("31", My.Resources.StockAmarelo26)
            .Images.Add("32", My.Resources.StockVermelho26)
            .Images.Add("33", My.Resources.ItemAbastece26)
            .Images.Add("34", My.Resources.ItemAbasteceSaida26)
            .Images.Add("35", My.Resources.Stock26)
            .Images.Add("36", My.Resources.TipEncomenda)
            .Images.Add("37", My.Resources.EncPreparada26)
            .Images.Add("38", My.Resources.OTEncerrada26)
            .Images.Add("39", My.Resources.Clientes)
            .Images.Add("40", My.Resources.EncRecParcial26)
            .Images.Add("41", My.Resources.Arquivar)
            .Images.Add("42", My.Resources.EncRecebida26)
            .Images.Add("43", My.Resources.Localizacoes)
            .Images.Add("44", My.Resources.ObjAtivoDispManut)
            .Images.Add("45", My.Resources.ObjAtivoIndispManut)
            .Images.Add("46", My.Resources.OTPlaneadoLaranja26)
            .Images.Add("47", My.Resources.EncPreparacao26)
            .Images.Add("48", My.Resources.OTNaoRealizada26)
            .Images.Add("49", My.Resources.EncEmitida26)
            .Images.Add("50", My.Resources.EncEmitidaForaPrazo26)
            .Images.Add("51", My.Resources.EncAnulada26)
        End With

    End Sub

    ''' <summary>
    ''' While a child control has focus, this handler is reached only when KeyPreview is enabled on
    ''' the form.
    ''' </summary>
    Private Sub Param4_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Tag is an Object that is converted implicitly to String. A Nothing Tag leaves
            ' CódigoViatura as Nothing rather than an empty string.
            CódigoViatura = CodObjecto.Tag
            ' A non-None DialogResult closes a form shown with ShowDialog and makes ShowDialog
            ' return Cancel. On a modeless form, setting it does not close the form.
            DialogResult = DialogResult.Cancel
        End If
    End Sub

End Class
