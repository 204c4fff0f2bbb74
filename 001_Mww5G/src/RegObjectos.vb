' Defines a Windows Forms dialog whose mode is carried as a text prefix in its Tag, such as
' "Abrir", "Incluir" or "Repetir". Field initializers create helper objects bound to the current
' product, and the constructor builds the controls and sets the notes toggle to its expand image.
' When the user closes the form, its DialogResult is set from that mode and, for new or repeated
' records, from the result of AapagarObjecto.
Imports GalteTra
Imports ObsaRen

Partial Public Class RegObjecto
    Inherits System.Windows.Forms.Form

    Private Acessos As New List(Of Functions.Acesso)

    Private PostoActivo As Boolean = False

    Private Alterar As Boolean = True

    Private CSNotas As New ListViewSorter

    Private Ficheiros As New ObsaRen.Ficheiro


    ''' <summary>
    ''' Each helper copies Principal.Produto when it is constructed, so that value must already be
    ''' set when the form is created.
    ''' </summary>
    Private Funções As New Functions With {.Produto = Principal.Produto}
    Private Indicadores As New Indicadores With {.Produto = Principal.Produto}
    Private LogAudit As New LogAudit With {.Produto = Principal.Produto}
    Private Parametros As New Parametros With {.Produto = Principal.Produto}
    Private Parque As New Parque With {.Produto = Principal.Produto}
    Private Propriedades As New Properties With {.Produto = Principal.Produto}

    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    Private MateriaisParam As New MateriaisParam
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0

    ''' <summary>
    ''' Both images are loaded from resources once per form instance, and the constructor assigns
    ''' the expand image first.
    ''' </summary>
    Private ImgCollapse As Image = My.Resources.Collapse
    Private ImgExpand As Image = My.Resources.Expand

    Private RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Private RegFamilia As New ObsaRen.Parametros.Familia
    Private RegLocalizacao As New ObsaRen.Parametros.LocalObjecto
    Private RegResponsável As New ObsaRen.Parametros.Funcionario
    Private RegSistema As New ObsaRen.Parametros.Sistema
    Private RegTipoObjecto As New ObsaRen.Parametros.TipoObjecto

    Private CalcRegBD As Boolean = False

    Private FMDBD As Double = 0

    Private NSequencial As String = String.Empty

    Private Objecto As String = String.Empty

    Private ObjectoInd As Boolean = False

    Private ObjectoManut As Boolean = False

    Private ObjectoPai As String = String.Empty

    Private ObjectoParam As New ObjectosParam

    Private RegInicial As Double = 0

    Private TObjecto As String = String.Empty

    Private LogObjOrigem As New LogObjectos

    Private LogObjDestino As New LogObjectos

    Private RegAlteracoes As New ObsaRen.RegAlteracoes

    Public Sub New()
        InitializeComponent()
        NotaVer.Image = ImgExpand
    End Sub

    Private Sub RegObjecto_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Tag must hold a value by this point, because ToString is called on it without a null
        ' check. Its prefix chooses the branch.
        If FechadoPeloUtilizador(Me, e) Then
            If Me.Tag.ToString().StartsWith("Abrir") Then
                DialogResult = System.Windows.Forms.DialogResult.Cancel
                Return
            End If
            If Me.Tag.ToString().StartsWith("Incluir") Or Me.Tag.ToString().StartsWith("Repetir") Then
                ' If AapagarObjecto returns True, the close ends with Cancel. Otherwise
                ' DialogResult is reset to None.
                If AapagarObjecto() Then
                    DialogResult = System.Windows.Forms.DialogResult.Cancel
                    Return
                End If
                DialogResult = System.Windows.Forms.DialogResult.None
            End If
        End If
    End Sub

End Class
