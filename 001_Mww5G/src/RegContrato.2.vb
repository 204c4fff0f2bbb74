' Partial Windows form that sets up helper objects and view state, fills an image list in its
' constructor, and decides the DialogResult when the user closes it. The Functions, Parametros,
' Properties and Trabalhos helpers are each created with the same Produto value taken from
' Principal. On a user-initiated close, the Tag string picks the behaviour: "IncluirContrato"
' calls ApagarContrato, and "RepetirContrato" asks for confirmation unless Aplicar is disabled.
Imports ObsaRen

Partial Public Class RegContrato
    Inherits System.Windows.Forms.Form

    Public WithEvents CstTotalPrv As TextBox

    Private ReadOnly DscParam As New DscParametros
    Private ReadOnly Funcoes As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    Private ReadOnly Trabalhos As New Trabalhos With {.Produto = Principal.Produto}
    Private Alterar As Boolean = True
    Private Idioma As Integer = 2
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    Private ReadOnly ImgCollapse As Image = My.Resources.Resources.Collapse
    Private ReadOnly ImgExpand As Image = My.Resources.Resources.Expand
    Private RegCentroCusto As New Parametros.CentroCusto
    Private CodIntContrato As Integer = -1
    ''' <summary>
    ''' Each ListView gets its own sorter instance, so sorting one list does not change another's
    ''' sort state.
    ''' </summary>
    Private ReadOnly CSObjectos As New ListViewSorter
    Private ReadOnly CSOT As New ListViewSorter
    Private ReadOnly CSNotas As New ListViewSorter

    Public Sub New()

        InitializeComponent()

        ' Images are added under the string keys "0" to "13", so list items can refer to them by
        ' key. Keys "2" and "11" use the same resource.
        With ImageList
            .Images.Add("0", My.Resources.Resources.Objecto)
            .Images.Add("1", My.Resources.Resources.ObjectoIndisp)
            .Images.Add("2", My.Resources.Resources.ObjectoInactivo)
            .Images.Add("3", My.Resources.Resources.ObjectoManut)
            .Images.Add("4", My.Resources.Resources.ObjectoIndispManut)
            .Images.Add("5", My.Resources.Resources.OTVerde)
            .Images.Add("6", My.Resources.Resources.OTAmarela)
            .Images.Add("7", My.Resources.Resources.OTVermelha)
            .Images.Add("8", My.Resources.Resources.OTEmCurso)
            .Images.Add("9", My.Resources.Resources.OTTerminada)
            .Images.Add("10", My.Resources.Resources.OTDataLimite)
            .Images.Add("11", My.Resources.Resources.ObjectoInactivo)
            .Images.Add("12", My.Resources.Resources.OTEncerrada)
            .Images.Add("13", My.Resources.Resources.OTLaranja)
        End With

        NotaVer.Image = ImgExpand

    End Sub

    Private Sub RegContrato_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Any close that FechadoPeloUtilizador rejects returns here, so it skips both the deletion
        ' and the confirmation prompt.
        If Not FechadoPeloUtilizador(Me, e) Then Return

        If Tag = "IncluirContrato" Then

            ' A True result sets Cancel. A False result sets None.
            If ApagarContrato() Then

                DialogResult = DialogResult.Cancel

            Else

                DialogResult = DialogResult.None

            End If

        ElseIf Tag = "RepetirContrato" Then

            ' When Aplicar is disabled the prompt is skipped and DialogResult is left unchanged.
            If Aplicar.Enabled = False Then

                Return

            End If

            ' vbDefaultButton2 makes No the default button, so pressing Enter does not confirm.
            If MsgBox(Funcoes.LoadString("F1299"), vbQuestion + vbDefaultButton2 + vbYesNo, Funcoes.LoadString("F0020")) = vbYes Then

                DialogResult = DialogResult.Cancel

            Else

                DialogResult = DialogResult.None

            End If

        End If

    End Sub

End Class
