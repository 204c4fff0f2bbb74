Imports ObsaRen
Imports WindowsControl

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Param4
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Skipped when disposing is False, because on the finalizer path other managed objects may
        ' already be finalized. components stays Nothing when the designer created no non-visual
        ' components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so the base form still releases its window handle.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents EstadoEncMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoEncPreparacaoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoEncPreparadaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoEncEmitidaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoEncRecParMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoEncRecTotMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep4MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTVParam As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMTVParamNormaMateriais As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTVParamArtigosObjeto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTExecutada As ToolStripMenuItem
    Friend WithEvents EstadoOTAprovada As ToolStripMenuItem
    Friend WithEvents EstadoOTExecutadaMenuItem As ToolStripMenuItem
    Friend WithEvents EstadoOTAprovadaMenuItem As ToolStripMenuItem


    '=============
    ' DECLARAÇÕES
    '=============

    'Parâmetros públicos
    ''' <summary>
    ''' The options passed by the calling screen are plain fields with no change notification.
    ''' Nothing reacts when one is assigned; the form only sees a value when its own code reads the
    ''' field.
    ''' </summary>
    Public Armazem As String                'Código do armazém
    ''' <summary>
    ''' A String field left unset by the caller is Nothing, not an empty string, so reads must allow
    ''' for Nothing.
    ''' </summary>
    Public CódigoObjecto As String          'Código do Objecto
    Public CodigoFornecedor As String       'Fornecedor
    Public CodigoOT As String               'OT
    ''' <summary>
    ''' A Date left unset holds Date.MinValue, not the current date, so an unset range starts and
    ''' ends at that value.
    ''' </summary>
    Public DataInicio As Date
    Public DataFim As Date
    ''' <summary>
    ''' A Boolean option the caller never sets starts False.
    ''' </summary>
    Public EncEmitidas As Boolean
    Public EncTerminadas As Boolean
    Public NaoFornecedor As Boolean
    Public MultiArtigos As Boolean          'Comparar multiplos artigos. Falso por defeito
    Public MultiFuncionarios As Boolean     'Comparar multiplos funcionários. Falso por defeito
    Public MultiObjectos As Boolean         'Comparar multiplos objectos. Falso por defeito
    Public MultiOTS As Boolean              'Comparar multiplas OT. Falso por defeito
    Public SelArmazem As Boolean            'Falso por defeito
    Public UnidadeObjecto As String
    Public VaiParaInactivo As Boolean


    'Instâncias partilhadas

    'Variáveis Privadas
    Private Filtro As Boolean
    Private RegObjecto As ObsaRen.Functions.Objecto
End Class
