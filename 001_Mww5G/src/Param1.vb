' Declares part of a Windows form that frees its designer container on disposal and holds private
' flags and strings plus public level, filter and selection fields that other code reads or sets
' directly.
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Parametros
Imports ObsaRen.Properties

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Param1
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are freed only on explicit disposal, not during finalization, and only when a
        ' container exists.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private ProcCentrosCusto, ProcCentrosCustoParam As Boolean
    Private ProcCentrosCustoImp As String
    Private ProcNormaMateriais As String
    Private ProcSistemas, ProcSistemasParam As Boolean
    Private ProcSistemasImp As String
    Public Nível As Integer
    Public Nível1, Nível2, Nível3 As String
    Public Filtro, MultiCentrosCusto, MultiLocalizacoes, MultiRubricas, MultiSistemas, MultiTiposTrabalhos, Parametrização, RubApontamento, TipoManut As Boolean
    ''' <summary>
    ''' Shared, so every instance of the form sees one value.
    ''' </summary>
    Public Shared N1 As String
End Class
