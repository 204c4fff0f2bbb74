' A form that lists parameter entries in LVParam, with icons from ImageList stored under
' numeric-string keys. The constructor registers those icons and sets up a ConjuntoPedidos form
' with its state filter locked. When the form loses activation, it copies the selected entry's
' text into Item. Pressing Escape empties the DataSet and ends the dialog with Cancel.
Partial Public Class Param2
    Inherits System.Windows.Forms.Form

    Private ReadOnly CSParam As New ObsaRen.ListViewSorter
    Private ReadOnly DscParam As New ObsaRen.DscParametros
    Private ReadOnly Funções As New ObsaRen.Functions
    Private ReadOnly Indicadores As New ObsaRen.Indicadores
    Private ReadOnly Licenciamento As New ObsaRen.License
    Private ReadOnly Propriedades As New ObsaRen.Properties
    Private ReadOnly Trabalhos As New ObsaRen.Trabalhos
    ''' <summary>
    ''' Shared data for the form. Pressing Escape clears it, which removes the rows from every table
    ''' while keeping the table structure.
    ''' </summary>
    Private DS As New DataSet
    Private Idioma As Integer = 2
    Private ReadOnly FConjuntoPedidos As New ConjuntoPedidos
    ''' <summary>
    ''' These public fields are left empty here, so anything that uses them must assign them from
    ''' outside.
    ''' </summary>
    Public CondImprimir As String = String.Empty
    Public FiltroFuncionário As String = String.Empty
    Public FiltroPlanoManut As String = String.Empty

    Public Sub New()

        ' This call is required by the Windows Form Designer.

        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        With ImageList
            ' Keys run from "0" to "36". Some images are added twice under different keys, for
            ' example Utilizador under "0" and "5", so each key can be referenced on its own.
            .Images.Add("0", My.Resources.Utilizador)
            .Images.Add("1", My.Resources.UtilizadorInactivo)
            .Images.Add("2", My.Resources.TipDocumento)
            .Images.Add("3", My.Resources.Analises)
            .Images.Add("4", My.Resources.TipObjecto)
            .Images.Add("5", My.Resources.Utilizador)
            .Images.Add("6", My.Resources.Causas)
            .Images.Add("7", My.Resources.Sintomas)
            .Images.Add("8", My.Resources.PedManutencao)
            .Images.Add("9", My.Resources.OTCinzento)
            .Images.Add("10", My.Resources.OTVerde)
            .Images.Add("11", My.Resources.OTAmarela)
            .Images.Add("12", My.Resources.OTVermelha)
            .Images.Add("13", My.Resources.ObjectoInactivo)
            .Images.Add("14", My.Resources.OTEmCurso)
            .Images.Add("15", My.Resources.CustoVerde)
            .Images.Add("16", My.Resources.OTTerminada)
            .Images.Add("17", My.Resources.Biblioteca)
            .Images.Add("18", My.Resources.Armazem)
            .Images.Add("19", My.Resources.Armazem)
            .Images.Add("20", My.Resources.ArmazemInactivo)
            .Images.Add("21", My.Resources.Orcamento)
            .Images.Add("22", My.Resources.MotRepro)
            .Images.Add("23", My.Resources.TrfPendentes)
            .Images.Add("24", My.Resources.PontoLeitura)
            .Images.Add("25", My.Resources.TipEncomenda)
            .Images.Add("26", My.Resources.TipEncomenda)
            .Images.Add("27", My.Resources.LocalEntrega)
            .Images.Add("28", My.Resources.CondPagamento)
            .Images.Add("29", My.Resources.PedCompra)
            .Images.Add("30", My.Resources.Lotes)
            .Images.Add("31", My.Resources.Moedas)
            .Images.Add("32", My.Resources.TipProjecto)
            .Images.Add("33", My.Resources.NotasEnc)
            .Images.Add("34", My.Resources.Contratos)
            .Images.Add("35", My.Resources.Horarios)
            .Images.Add("36", My.Resources.OTLaranja)
        End With

        ' The state group box is disabled after checking Approved and In Attendance, so the
        ' ConjuntoPedidos form always opens filtered to those two states and the user cannot
        ' change them.
        With FConjuntoPedidos
            .Tag = "Param2"
            .GBEstado.Enabled = False
            .CBAprovado.Checked = True
            .CBEmAtendimento.Checked = True
        End With

    End Sub

    Private Sub Param2_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate

        ' Only the first selected item is recorded. If nothing is selected, Item keeps whatever
        ' value it held before.
        If LVParam.SelectedItems.Count <> 0 Then Item = LVParam.SelectedItems.Item(0).Text

    End Sub

    Private Sub Param2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then

            ' The data is cleared before the cancel result is set, so no rows are left behind
            ' after the dialog closes.
            DS.Clear()

            ' Assigning DialogResult on a form shown modally closes it and returns Cancel.
            Me.DialogResult = DialogResult.Cancel

        End If

    End Sub

End Class
