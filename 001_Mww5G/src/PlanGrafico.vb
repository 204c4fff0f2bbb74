' Declares the designer-managed half of a Windows form: the constructor builds its controls,
' Dispose frees the component container and then the base form, and fields hold ObsaRen helpers,
' calendar state and shared values.
Imports ObsaRen
Imports WindowsControl
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PlanGrafico
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is skipped when Nothing, and also when disposing is False, as during
            ' finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even if releasing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PBOTProgLaranja As System.Windows.Forms.PictureBox
    Friend WithEvents LBOTEmCursoAprovada As System.Windows.Forms.Label
    Friend WithEvents PBOTEmCursoAprovada As System.Windows.Forms.PictureBox
    Friend WithEvents LBOTEmCursoExecutada As System.Windows.Forms.Label
    Friend WithEvents PBOTEmCursoExecutada As System.Windows.Forms.PictureBox

    Private ReadOnly DscParam As New ObsaRen.DscParametros

    ''' <summary>
    ''' Each helper receives Principal.Produto when the form is constructed, so that value must be
    ''' set beforehand.
    ''' </summary>
    Private ReadOnly Encomendas As New ObsaRen.Encomendas With {.Produto = Principal.Produto}
    Private ReadOnly Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    Private ReadOnly Trabalhos As New ObsaRen.Trabalhos With {.Produto = Principal.Produto}

    ''' <summary>
    ''' The bound 41 gives indices 0 to 41, that is 42 flags.
    ''' </summary>
    Private ReadOnly CalendarDaysSelected(41) As Boolean

    Private Alterar As Boolean = True
    Private ChangeViewRange As Boolean = False
    Private Idioma As Integer = 2
    Private OTParam As New ObsaRen.OTParam
    Private SelectedDay As Date = [Date].MinValue
    ''' <summary>
    ''' Shared members belong to the class rather than one form instance, so their values persist
    ''' across forms.
    ''' </summary>
    Public Shared SelectedItem As CalendarItem
    Public Shared CondAbrirOT As String = [String].Empty
    Public Shared NewItens As New List(Of CalendarItem)

End Class
